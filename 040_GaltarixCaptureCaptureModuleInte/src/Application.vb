' Exposes the host application to COM clients by forwarding every member to one Implementation
' object, which ApiInterface binds to a host interface. Simple values are read or written by
' numeric ID through the implementation's default indexer, RefValue or IndexedValue. Actions pack
' their arguments into an Object array and call RunMethod or RunMethodRef; slot 1 carries any
' result back. Host objects that come back are passed through ConvertObjectToOleApiBase and
' wrapped in Batch, BatchClasses, Theme and similar classes, each given the converted interface.
' String comparisons in this file are case-insensitive, and after Dispose every member that calls
' ThrowErrorIfDisposed raises ObjectDisposedException.
Option Compare Text

Imports Galtarix.Capture.CaptureModule
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.WmiProvider
Imports Galtarix.RENLETEC.Configuration

''' <summary>
''' COM clients create this class by its ProgId, and because ClassInterfaceType.None is set they
''' reach it only through IApplication and IDisposable.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), ProgId("CaptureModule.Application"),
Guid("F797DC2F-EB60-11E1-9374-005056C00008")> Public Class Application
    Implements IApplication, IDisposable

    ''' <summary>
    ''' Changed only through MonitoringEnabled; while it is False, LogMonitoringMessage writes
    ''' nothing.
    ''' </summary>
    Private m_bMonitoringEnabled As Boolean
    ''' <summary>
    ''' Fetched from GaltarixCapture_LogEvent.Instance the first time monitoring is turned on, and
    ''' kept even if monitoring is later turned off.
    ''' </summary>
    Private m_oLogEvent As ILogEvent
    ''' <summary>
    ''' Receives every forwarded call; Dispose disposes it and sets it to Nothing.
    ''' </summary>
    Private m_oImplementation As Implementation

    ''' <summary>
    ''' Once True, every member that calls ThrowErrorIfDisposed throws.
    ''' </summary>
    Private m_bDisposed As Boolean = False

    Public Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' Binds the implementation to the host interface. It does not check the disposed flag.
    ''' </summary>
    Public WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase _
                                 Implements IApplication.ApiInterface
        Set(<[In](), Out(), MarshalAs(UnmanagedType.Interface)> ByVal Value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = Value
        End Set
    End Property

    Public ReadOnly Property DataEntryMode() As Boolean Implements IApplication.DataEntryMode
        Get
            ThrowErrorIfDisposed()
            ' The indexer returns an Object for the given ID, so each simple getter converts it
            ' with CBool, CInt or CStr. A value that cannot be converted raises
            ' InvalidCastException.
            Return CBool(m_oImplementation(101))
        End Get
    End Property

    Public Property ValidationMode() As KfxApiValidationMode Implements IApplication.ValidationMode
        Get
            ThrowErrorIfDisposed()
            ' Reads and writes share ID 5400: the getter goes through the indexer and the setter
            ' through RunMethod.
            Return CType(m_oImplementation(5400), KfxApiValidationMode)
        End Get

        Set(ByVal value As KfxApiValidationMode)
            ThrowErrorIfDisposed()
            ' Slot 0 is never filled and slot 1 is a placeholder, so the new value goes in slot 2.
            ' The enum is sent as its Integer value; for example, a member whose value is 2 is
            ' sent as 2.
            Dim vParams(2) As Object
            vParams(1) = 0
            vParams(2) = CInt(value)
            m_oImplementation.RunMethod(5400, vParams)
        End Set
    End Property

    Public Property IgnoreDocumentNavigationValidationError() As Boolean Implements IApplication.IgnoreDocumentNavigationValidationError
        Get
            ThrowErrorIfDisposed()
            Return CBool(m_oImplementation(5401))
        End Get

        Set(ByVal value As Boolean)
            ThrowErrorIfDisposed()
            ' Same layout as the ValidationMode setter, except that the Boolean is stored as it is
            ' and the ID is 5401.
            Dim vParams(2) As Object
            vParams(1) = 0
            vParams(2) = value
            m_oImplementation.RunMethod(5401, vParams)
        End Set
    End Property

    Public ReadOnly Property AllowBatchEditing() As Boolean Implements IApplication.AllowBatchEditing
        Get
            ThrowErrorIfDisposed()
            Return CBool(m_oImplementation(5402))
        End Get
    End Property

    Public ReadOnly Property ActiveBatch() As IBatch Implements IApplication.ActiveBatch
        Get
            ThrowErrorIfDisposed()
            Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oBatch As Batch = Nothing

            Dim vTmp As Object = Nothing
            vTmp = m_oImplementation.RefValue(100)
            ' A new Batch wrapper is built on every read. Nothing is returned when
            ' ConvertObjectToOleApiBase reports that the value from RefValue(100) cannot be used
            ' as a host interface.
            If (m_oImplementation.ConvertObjectToOleApiBase(vTmp, oAPI, False)) Then
                oBatch = New Batch()
                oBatch.ApiInterface = oAPI
            End If

            Return DirectCast(oBatch, IBatch)
        End Get
    End Property

    Public ReadOnly Property BatchClasses() As IBatchClasses Implements IApplication.BatchClasses
        Get
            ThrowErrorIfDisposed()
            Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oBatchClasses As BatchClasses = Nothing

            Dim vTmp As Object = Nothing
            vTmp = m_oImplementation.RefValue(106)
            ' Follows the ActiveBatch pattern, reading ID 106 and wrapping the result in
            ' BatchClasses.
            If (m_oImplementation.ConvertObjectToOleApiBase(vTmp, oAPI, False)) Then
                oBatchClasses = New BatchClasses()
                oBatchClasses.ApiInterface = oAPI
            End If

            Return DirectCast(oBatchClasses, IBatchClasses)
        End Get
    End Property

    Public ReadOnly Property RemainingPageCount() As Integer Implements IApplication.RemainingPageCount
        Get
            ThrowErrorIfDisposed()
            ' Page and document counts are read by separate IDs, 107 and 109, and converted with
            ' CInt.
            Return CInt(m_oImplementation(107))
        End Get
    End Property

    Public ReadOnly Property RemainingEDocumentCount() As Integer Implements IApplication.RemainingEDocumentCount
        Get
            ThrowErrorIfDisposed()
            Return CInt(m_oImplementation(109))
        End Get
    End Property

    Public ReadOnly Property ServicePackVersion() As Short Implements IApplication.ServicePackVersion
        Get
            Dim sVersion As Short
            ' The value comes from AscentInfo rather than from the implementation, so this getter
            ' works without checking the disposed flag.
            sVersion = CType(AscentInfo.ServicePack, Short)
            Return sVersion
        End Get
    End Property

    Public ReadOnly Property MultipleItemsSelected() As Boolean Implements IApplication.MultipleItemsSelected
        Get
            ThrowErrorIfDisposed()
            Return CBool(m_oImplementation(103))
        End Get
    End Property

    Public ReadOnly Property HasAscentCaptureFeatures() As Boolean Implements IApplication.HasAscentCaptureFeatures
        Get
            ThrowErrorIfDisposed()
            Return CBool(m_oImplementation(104))
        End Get
    End Property

    Public ReadOnly Property PanelName() As String Implements IApplication.PanelName
        Get
            ThrowErrorIfDisposed()
            Return CStr(m_oImplementation(105))
        End Get
    End Property

    Public ReadOnly Property AvailableBatches() As IAvailableBatches Implements IApplication.AvailableBatches
        Get
            ThrowErrorIfDisposed()
            Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oAvailableBatches As AvailableBatches = Nothing

            Dim vTmp As Object = Nothing
            vTmp = m_oImplementation.RefValue(108)
            ' Same pattern as ActiveBatch: ID 108 is read and a new AvailableBatches wrapper is
            ' built, or Nothing is returned.
            If (m_oImplementation.ConvertObjectToOleApiBase(vTmp, oAPI, False)) Then
                oAvailableBatches = New AvailableBatches()
                oAvailableBatches.ApiInterface = oAPI
            End If

            Return DirectCast(oAvailableBatches, IAvailableBatches)
        End Get
    End Property

    Friend Property MonitoringEnabled() As Boolean
        Get
            ThrowErrorIfDisposed()
            Return m_bMonitoringEnabled
        End Get

        Set(ByVal value As Boolean)
            ThrowErrorIfDisposed()
            m_bMonitoringEnabled = value
            ' `And` evaluates both sides. The log object is fetched only while none is held yet,
            ' so turning monitoring on again reuses the existing one.
            If m_bMonitoringEnabled And m_oLogEvent Is Nothing Then
                m_oLogEvent = GaltarixCapture_LogEvent.Instance
            End If
        End Set
    End Property

    Public ReadOnly Property Theme() As ITheme Implements IApplication.Theme
        Get
            ThrowErrorIfDisposed()
            Dim oTheme As Theme = Nothing
            ' This getter does not use RefValue. It calls RunMethodRef with ID 1022, and the theme
            ' comes back in slot 1; a failed conversion yields Nothing.
            Dim vParams(1) As Object
            vParams(1) = 0

            m_oImplementation.RunMethodRef(1022, vParams) ' vParams(1) holds output.

            Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
            If m_oImplementation.ConvertObjectToOleApiBase(vParams(1), oAPI, False) Then
                oTheme = New Theme()
                oTheme.ApiInterface = oAPI
            End If

            Return DirectCast(oTheme, ITheme)
        End Get
    End Property

    Public WriteOnly Property UseCustomScanAPI() As Boolean Implements IApplication.UseCustomScanAPI
        Set(ByVal value As Boolean)
            ThrowErrorIfDisposed()
            ' Written through the indexer under ID 128. This property has no getter.
            m_oImplementation(128) = value
        End Set
    End Property

    Public ReadOnly Property ScannerProfiles() As IScannerProfiles Implements IApplication.ScannerProfiles
        Get
            ThrowErrorIfDisposed()
            Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oKPScannerProfiles As ScannerProfiles = Nothing

            Dim oTmp As Object = Nothing
            oTmp = m_oImplementation.RefValue(112)

            ' Same pattern as ActiveBatch, using ID 112 and a ScannerProfiles wrapper.
            If m_oImplementation.ConvertObjectToOleApiBase(oTmp, oAPI, False) Then
                oKPScannerProfiles = New ScannerProfiles()
                oKPScannerProfiles.ApiInterface = oAPI
            End If

            Return DirectCast(oKPScannerProfiles, IScannerProfiles)
        End Get
    End Property

    Public Property ScannerProfile() As IScannerProfile Implements IApplication.ScannerProfile
        Get
            ThrowErrorIfDisposed()
            ' Each read builds a fresh ScannerProfile that carries only the name held under ID
            ' 113. It is not linked to a host interface.
            Dim oScannerProfile As ScannerProfile
            oScannerProfile = New ScannerProfile()
            oScannerProfile.Name = CType(m_oImplementation(113), String)
            Return oScannerProfile
        End Get
        Set(ByVal value As IScannerProfile)
            ThrowErrorIfDisposed()
            ' Only the Name of the passed profile is stored. Passing Nothing raises
            ' NullReferenceException.
            m_oImplementation(113) = value.Name
        End Set
    End Property

    Public Sub LogMonitoringMessage(ByVal Message As String) Implements IApplication.LogMonitoringMessage
        ThrowErrorIfDisposed()
        ' The log object is filled in only when MonitoringEnabled is set True, and that is what
        ' makes this call work.
        If m_bMonitoringEnabled Then
            m_oLogEvent.WriteMessage(Message)
        End If
    End Sub

    Public Sub LogError(ByVal Err1 As Integer, ByVal Err2 As Integer, ByVal Err3 As Integer,
                        ByVal ErrorMessage As String, ByVal CodeModule As String, ByVal LineNumber As Integer) _
                                           Implements IApplication.LogError
        ThrowErrorIfDisposed()
        ' The array has eight slots. Slot 1 is a placeholder, and the three codes, the message,
        ' the module and the line number fill slots 2 to 7 in that order.
        Dim vParams(7) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        vParams(2) = Err1
        vParams(3) = Err2
        vParams(4) = Err3
        vParams(5) = ErrorMessage
        vParams(6) = CodeModule
        vParams(7) = LineNumber

        m_oImplementation.RunMethod(150, vParams)

    End Sub

    Public Function AddMenu(ByVal strEventText As String, ByVal strMenuText As String,
                            ByVal strMenuLocation As String, Optional ByVal strMenuBarText As String = "") _
                                                As Boolean Implements IApplication.AddMenu
        ThrowErrorIfDisposed()
        Dim vParams(5) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        vParams(2) = strEventText
        vParams(3) = strMenuText
        vParams(4) = strMenuLocation
        vParams(5) = strMenuBarText

        m_oImplementation.RunMethod(153, vParams)
        ' RunMethod leaves the host's outcome in slot 1, which is read back as the Boolean result.
        Return CBool(vParams(1))
    End Function

    Public Function AddMenuEx(ByVal strEventText As String, ByVal strMenuText As String,
                              ByVal strMenuLocation As String, Optional ByVal strMenuBarText As String = "",
                              Optional ByVal bLarge As Boolean = False, Optional ByVal strIconPath As String = "",
                              Optional ByVal strGroupName As String = "") As Boolean _
                                           Implements IApplication.AddMenuEx
        ThrowErrorIfDisposed()
        ' Same layout as AddMenu with three more trailing slots (the size flag, icon path and
        ' group name), sent under ID 157 instead of 153.
        Dim vParams(8) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        vParams(2) = strEventText
        vParams(3) = strMenuText
        vParams(4) = strMenuLocation
        vParams(5) = strMenuBarText
        vParams(6) = bLarge
        vParams(7) = strIconPath
        vParams(8) = strGroupName

        m_oImplementation.RunMethod(157, vParams)
        Return CBool(vParams(1))
    End Function

    Public Sub ShowMenu(ByVal eState As KfxShowMenu, ByVal strEventText As String,
                        ByVal strMenuText As String, ByVal strMenuLocation As String,
                        Optional ByVal strMenuBarText As String = "") Implements IApplication.ShowMenu

        ThrowErrorIfDisposed()
        Dim vParams(6) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        ' The enum is sent as its Integer value in slot 2, ahead of the menu strings; the call
        ' goes out under ID 154.
        vParams(2) = CInt(eState)
        vParams(3) = strEventText
        vParams(4) = strMenuLocation
        vParams(5) = strMenuText
        vParams(6) = strMenuBarText

        m_oImplementation.RunMethod(154, vParams)
    End Sub

    <Obsolete("This method is deprecated and the use of this method should be replaced with ActiveDocument, " &
               "ActiveFolder, ActiveIndexField, and ActivePage in Batch object.")>
    Public Function SetActiveContext(ByVal DocumentNumber As Integer, ByVal PageNumber As Integer,
                                     ByVal IndexFieldNumber As Integer) As Boolean _
                                        Implements IApplication.SetActiveContext

        ThrowErrorIfDisposed()
        ' Slot 1 is seeded with False rather than 0; the host's result replaces it and is read
        ' back after the call.
        Dim vParams(4) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = False
        vParams(2) = DocumentNumber
        vParams(3) = PageNumber
        vParams(4) = IndexFieldNumber

        m_oImplementation.RunMethod(151, vParams)
        Return CBool(vParams(1))
    End Function

    Public Function SelectMenuItem(ByVal lResourceID As Integer, Optional ByVal bSendImmediate As Boolean = False) _
                          As Boolean Implements IApplication.SelectMenuItem
        ThrowErrorIfDisposed()
        Dim vParams(4) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = False
        vParams(2) = lResourceID
        vParams(3) = bSendImmediate

        ' The resource ID and send flag go in slots 2 and 3, and the Boolean result comes back in
        ' slot 1.
        m_oImplementation.RunMethod(144, vParams)
        Return CBool(vParams(1))
    End Function

    Public Function ShowWindow(ByVal bShow As Boolean) As Boolean Implements IApplication.ShowWindow
        ThrowErrorIfDisposed()
        Dim vParams(2) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = False
        vParams(2) = bShow

        ' Slot 2 holds the requested visibility, and slot 1 holds the result after the call.
        m_oImplementation.RunMethod(152, vParams)
        Return CBool(vParams(1))
    End Function

    Public Sub TranslateAscentCaptureValues(ByRef strText As String) _
                                 Implements IApplication.TranslateAscentCaptureValues
        ThrowErrorIfDisposed()
        ' The caller's text is passed as the index argument of IndexedValue under ID 102. The
        ' translated result then overwrites the caller's string through ByRef.
        Dim vText As Object = strText
        strText = CStr(m_oImplementation.IndexedValue(102, vText))
    End Sub

    Public Function CreateBatch(ByRef oBatchClass As IBatchClass, ByVal strBatchName As String) _
                                          As IBatch Implements IApplication.CreateBatch
        ThrowErrorIfDisposed()
        Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
        Dim oBatch As Batch = Nothing

        Dim oBatchDisposer As ComDisposer

        ' If the batch class is Nothing, no host call is made and Nothing is returned.
        If Not IsNothing(oBatchClass) Then
            ' The caller must pass a BatchClass created by this assembly; any other IBatchClass
            ' implementation fails the DirectCast with InvalidCastException.
            oAPI = (DirectCast(oBatchClass, BatchClass).ApiInterface)
            oBatchDisposer = New ComDisposer(oAPI)

            ' The class interface is handed to a ComDisposer, and its Dispose runs when the Using
            ' block ends, even if RunMethodRef throws.
            Using (oBatchDisposer)
                Dim vParams(3) As Object
                vParams(1) = 0
                vParams(2) = oAPI
                vParams(3) = strBatchName
                m_oImplementation.RunMethodRef(120, vParams) ' vParams(1) recieves output

                Dim oAPIBatch As Galtarix.Kacui.IOleApiBase = Nothing
                ' The Boolean returned by the conversion is not consulted here. A Batch is built
                ' whenever a batch class was given, holding whatever interface the conversion left
                ' in oAPIBatch.
                m_oImplementation.ConvertObjectToOleApiBase(vParams(1), oAPIBatch, False)

                oBatch = New Batch()
                oBatch.ApiInterface = oAPIBatch
            End Using
        End If

        Return DirectCast(oBatch, IBatch)
    End Function

    Public Function CreateBatch2(ByRef oBatchClass As IBatchClass, ByVal strBatchName As String,
                                 ByVal oBatchFields As Object) As IBatch Implements IApplication.CreateBatch2
        ThrowErrorIfDisposed()
        Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
        Dim oBatch As Batch = Nothing

        Dim oBatchDisposer As ComDisposer

        If Not IsNothing(oBatchClass) Then
            oAPI = (DirectCast(oBatchClass, BatchClass).ApiInterface)
            oBatchDisposer = New ComDisposer(oAPI)

            Using (oBatchDisposer)
                ' Same call ID, 120, as CreateBatch, with oBatchFields passed as an extra fourth
                ' slot.
                Dim vParams(4) As Object
                vParams(1) = 0
                vParams(2) = oAPI ' BatchClass
                vParams(3) = strBatchName
                vParams(4) = oBatchFields
                m_oImplementation.RunMethodRef(120, vParams) ' vParams(1) recieves output

                Dim oAPIBatch As Galtarix.Kacui.IOleApiBase = Nothing
                m_oImplementation.ConvertObjectToOleApiBase(vParams(1), oAPIBatch, False)

                oBatch = New Batch()
                oBatch.ApiInterface = oAPIBatch
            End Using
        End If

        Return DirectCast(oBatch, IBatch)
    End Function

    Public Sub DeleteBatch() Implements IApplication.DeleteBatch
        ThrowErrorIfDisposed()
        ' DeleteBatch, SuspendBatch and CloseBatch act on the host's current batch and send only
        ' the placeholder slot. They differ only in ID: 122, 123 and 121.
        Dim vParams(1) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        m_oImplementation.RunMethod(122, vParams)
    End Sub

    Public Sub SuspendBatch() Implements IApplication.SuspendBatch
        ThrowErrorIfDisposed()
        Dim vParams(1) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        m_oImplementation.RunMethod(123, vParams)
    End Sub

    Public Sub CloseBatch() Implements IApplication.CloseBatch
        ThrowErrorIfDisposed()
        Dim vParams(1) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        m_oImplementation.RunMethod(121, vParams)
    End Sub

    Public Sub RejectBatch(ByVal strErrorMessage As String) Implements IApplication.RejectBatch
        ThrowErrorIfDisposed()
        Dim vParams(2) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        ' The rejection message is the only argument and goes in slot 2.
        vParams(2) = strErrorMessage

        m_oImplementation.RunMethod(124, vParams)
    End Sub

    Public Function OpenBatch(ByRef oAvailableBatch As IAvailableBatch) As IBatch Implements IApplication.OpenBatch
        ThrowErrorIfDisposed()
        Dim oAPI As Galtarix.Kacui.IOleApiBase = Nothing
        Dim oBatch As Batch = Nothing

        Dim oBatchDisposer As ComDisposer

        If Not IsNothing(oAvailableBatch) Then
            ' As in CreateBatch, the argument must be an AvailableBatch from this assembly, or the
            ' DirectCast throws.
            oAPI = (DirectCast(oAvailableBatch, AvailableBatch).ApiInterface)

            oBatchDisposer = New ComDisposer(oAPI)
            Using (oBatchDisposer)
                Dim vParams(2) As Object
                vParams(1) = 0
                vParams(2) = oAPI

                m_oImplementation.RunMethodRef(125, vParams) ' vParams(1) recieves output

                Dim oAPIBatch As Galtarix.Kacui.IOleApiBase = Nothing
                ' Unlike CreateBatch, the conversion result is checked here, so Nothing is
                ' returned if the host's result cannot be used.
                If m_oImplementation.ConvertObjectToOleApiBase(vParams(1), oAPIBatch, False) Then
                    oBatch = New Batch()
                    oBatch.ApiInterface = oAPIBatch
                End If
            End Using
        End If

        Return DirectCast(oBatch, IBatch)
    End Function

    Public Function OpenNextBatch(ByRef bFilterPriorityDescending As Boolean, ByRef eState As KfxApiBatchState) As IBatch _
            Implements IApplication.OpenNextBatch
        ThrowErrorIfDisposed()
        Dim oBatch As Batch = Nothing
        Dim oAPI As Galtarix.Kacui.IOleApiBase

        Dim vParams(3) As Object
        vParams(1) = 0
        ' Both ByRef arguments are only read, copied into slots 2 and 3, and are not updated from
        ' the host. The state enum is sent as its Integer value.
        vParams(2) = bFilterPriorityDescending
        vParams(3) = CInt(eState)

        m_oImplementation.RunMethodRef(126, vParams) ' vParams(1) recieves output

        oAPI = Nothing
        If (m_oImplementation.ConvertObjectToOleApiBase(vParams(1), oAPI, False)) Then
            oBatch = New Batch()
            oBatch.ApiInterface = oAPI
        End If
        Return DirectCast(oBatch, IBatch)
    End Function

    Public Function BlockFunction(ByVal eFunctionID As KfxAPIApplicationFunctionList) As Boolean _
                        Implements IApplication.BlockFunction
        ThrowErrorIfDisposed()
        Dim vParams(3) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        ' BlockFunction and RestoreFunction share ID 156 and differ only in slot 3, which is True
        ' here and False in RestoreFunction.
        vParams(2) = CInt(eFunctionID)
        vParams(3) = True
        m_oImplementation.RunMethod(156, vParams)
        Return CBool(vParams(1))
    End Function

    Public Function RestoreFunction(ByVal eFunctionID As KfxAPIApplicationFunctionList) As Boolean _
                        Implements IApplication.RestoreFunction
        ThrowErrorIfDisposed()
        Dim vParams(3) As Object
        'First element skipped since we are calling public wrapper method vs internal objects proxy.
        vParams(1) = 0
        vParams(2) = CInt(eFunctionID)
        vParams(3) = False
        m_oImplementation.RunMethod(156, vParams)
        Return CBool(vParams(1))
    End Function

    Public Function CreateBatchWithID(ByRef oBatchClass As IBatchClass, ByVal strBatchName As String,
                                      ByVal strGUID As String) As IBatch Implements IApplication.CreateBatchWithID
        ThrowErrorIfDisposed()
        Dim oBatchClassAPI As Galtarix.Kacui.IOleApiBase = Nothing
        ' Unlike CreateBatch, a Nothing batch class does not skip the call. Nothing goes into slot
        ' 2 and is also given to the ComDisposer.
        If Not IsNothing(oBatchClass) Then
            oBatchClassAPI = (DirectCast(oBatchClass, BatchClass).ApiInterface)
        End If

        Dim oBatch As Batch = Nothing
        Dim oBatchDisposer As ComDisposer

        oBatchDisposer = New ComDisposer(oBatchClassAPI)
        Using (oBatchDisposer)
            Dim vParams(4) As Object
            vParams(1) = 0
            vParams(2) = oBatchClassAPI
            vParams(3) = strBatchName
            ' The GUID string is sent as given in slot 4, under ID 127.
            vParams(4) = strGUID
            m_oImplementation.RunMethodRef(127, vParams) ' vParams(1) recieves output

            Dim oAPIBatch As Galtarix.Kacui.IOleApiBase = Nothing
            If m_oImplementation.ConvertObjectToOleApiBase(vParams(1), oAPIBatch, False) Then
                oBatch = New Batch()
                oBatch.ApiInterface = oAPIBatch
            End If
        End Using

        Return DirectCast(oBatch, IBatch)
    End Function

    Public Function GetKScan() As Object
        ThrowErrorIfDisposed()
        Dim oKSCAN As Object = Nothing
        ' Returns the raw object from RefValue(110), without conversion or wrapping; GetKImgp does
        ' the same with ID 111.
        oKSCAN = m_oImplementation.RefValue(110)
        Return oKSCAN
    End Function

    Public Function GetKImgp() As Object
        ThrowErrorIfDisposed()
        Dim oKImgp As Object = Nothing
        oKImgp = m_oImplementation.RefValue(111)
        Return oKImgp
    End Function

    Private Sub ThrowErrorIfDisposed()
        If m_bDisposed Then
            Throw New ObjectDisposedException("Application")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the first call has any effect.
        If Not m_bDisposed Then
            Dispose(True)
            ' The class declares no finalizer, so this is the only path into Dispose(True).
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        If Not m_bDisposed Then
            If bDisposing Then
                ' dispose managed state (managed objects).
                If Not IsNothing(m_oLogEvent) Then
                    ' Release is handled by WMI Provider class, GaltarixCapture_LogEvent class 
                    ' does not implement IDisposable.
                End If
                m_oLogEvent = Nothing

                If Not IsNothing(m_oImplementation) Then
                    ' The empty Using block exists only to call Dispose on the implementation
                    ' before the reference is cleared.
                    Using (m_oImplementation)

                    End Using
                    m_oImplementation = Nothing
                End If
            End If
        End If
        ' The flag is set outside both checks, so it always ends True.
        m_bDisposed = True
    End Sub
End Class
