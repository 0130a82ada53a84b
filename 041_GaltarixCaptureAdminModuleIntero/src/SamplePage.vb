' Wraps one sample page of the underlying API for COM clients by forwarding every member to a
' single Implementation object held in m_oImplementation. Zone and field methods unwrap the
' caller's wrapper to its IOleApiBase and pack the arguments into an Object array. That array goes
' to RunMethod, or to RunMethodRef when a created object comes back in slot 1. Properties read
' values by number through the Implementation indexer or RefValue, and wrap any object result in a
' freshly built wrapper. Dispose releases the Implementation once.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports Galtarix.Kacui.Interop

''' <summary>
''' With ClassInterfaceType.None, COM clients reach only the members of ISamplePage and IDisposable.
''' The Guid and ProgId are the registered identity, so changing them breaks clients bound to the
''' old values.
''' </summary>
<ComVisible(True), _
ClassInterface(ClassInterfaceType.None), _
Guid("646AB5E5-A63C-11E1-B6C6-005056C00008"), _
ProgId("CaptureAdminModule.SamplePage")> _
Public Class SamplePage
    Implements ISamplePage, IDisposable


#Region " Auto-generated Interop code "
        ''' <summary>
        ''' Every member of the class goes through this one object. It is created in the constructor
        ''' and disposed by Dispose(True).
        ''' </summary>
        Dim m_oImplementation As Implementation


        ''' <summary>
        ''' Because the constructor is Friend, only code in this assembly can build a page wrapper.
        ''' SamplePages.Item shows the required order: construct the wrapper, then assign
        ''' ApiInterface.
        ''' </summary>
        Friend Sub New()
            MyBase.New

            m_oImplementation = New Implementation

        End Sub


        ''' <summary>
        ''' Both accessors pass straight through to the Implementation, so the wrapper keeps no copy
        ''' of the API object itself.
        ''' </summary>
        Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
            Get
                ApiInterface = m_oImplementation.ApiInterface
            End Get

            Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
                m_oImplementation.ApiInterface = Value
            End Set

        End Property

#End Region


    ''' <summary>
    ''' Slot 0 is never assigned and slot 1 is set to 0. Slots 2 to 6 carry the field and the
    ''' rectangle, the same layout whose slot 1 the Ex variants read back as the result. A field
    ''' wrapper that is not an IndexField makes CType throw InvalidCastException before any call is
    ''' made. The coordinates are copied into the array, so nothing is written back to the ByRef
    ''' arguments.
    ''' </summary>
    Public Sub CreateManualIndexZone(ByRef oIndexField As IIndexField, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) Implements ISamplePage.CreateManualIndexZone

        ' The array has seven elements, 0 through 6. That is one unused slot, one result slot, and
        ' five arguments.
        Dim arrParams(0 To 6) As Object

        Dim apiIndexField As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexField Is Nothing) Then
            apiIndexField = CType(oIndexField, IndexField).ApiInterface
        End If

        ' The Using block disposes the ComDisposer when the block ends, including when RunMethod
        ' throws.
        Using New ComDisposer(apiIndexField)

            arrParams(1) = 0
            arrParams(2) = Utility.GetCOMObject(apiIndexField)
            arrParams(3) = lLeft
            arrParams(4) = lTop
            arrParams(5) = lWidth
            arrParams(6) = lHeight
            m_oImplementation.RunMethod(1272, arrParams)
        End Using
    End Sub


    ''' <summary>
    ''' The recognition profile takes slot 3, which pushes the rectangle to slots 4 to 7. That is
    ''' why the array here runs 0 To 7 instead of 0 To 6.
    ''' </summary>
    Public Sub CreateAutoIndexZone(ByRef oIndexField As IIndexField, ByRef oRecognitionProf As IRecognitionProf, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) Implements ISamplePage.CreateAutoIndexZone

        Dim arrParams(0 To 7) As Object

        Dim apiIndexField As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexField Is Nothing) Then
            apiIndexField = CType(oIndexField, IndexField).ApiInterface
        End If

        Dim apiRecognitionProf As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oRecognitionProf Is Nothing) Then
            apiRecognitionProf = CType(oRecognitionProf, RecognitionProf).ApiInterface
        End If

        ' The nested Using blocks end in reverse order, so the profile's disposer is disposed
        ' before the field's.
        Using New ComDisposer(apiIndexField)
            Using New ComDisposer(apiRecognitionProf)

                arrParams(1) = 0
                arrParams(2) = Utility.GetCOMObject(apiIndexField)
                arrParams(3) = Utility.GetCOMObject(apiRecognitionProf)
                arrParams(4) = lLeft
                arrParams(5) = lTop
                arrParams(6) = lWidth
                arrParams(7) = lHeight
                m_oImplementation.RunMethod(1273, arrParams)
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Uses the same seven-slot layout as CreateManualIndexZone and returns nothing.
    ''' CreateIndexGroupZoneEx is the variant that hands back the created group zone.
    ''' </summary>
    Public Sub CreateIndexGroupZone(ByRef oIndexField As IIndexField, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) Implements ISamplePage.CreateIndexGroupZone

        Dim arrParams(0 To 6) As Object

        Dim apiIndexField As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexField Is Nothing) Then
            apiIndexField = CType(oIndexField, IndexField).ApiInterface
        End If

        Using New ComDisposer(apiIndexField)
            arrParams(1) = 0
            arrParams(2) = Utility.GetCOMObject(apiIndexField)
            arrParams(3) = lLeft
            arrParams(4) = lTop
            arrParams(5) = lWidth
            arrParams(6) = lHeight
            m_oImplementation.RunMethod(1274, arrParams)
        End Using
    End Sub


    ''' <summary>
    ''' Needs only three slots: slot 1 set to 0 and the zone's COM object in slot 2. A zone wrapper
    ''' of any class other than IndexZone makes the cast throw.
    ''' </summary>
    Public Sub DeleteIndexZone(ByRef oIndexZone As IIndexZone) Implements ISamplePage.DeleteIndexZone


        Dim arrParams(0 To 2) As Object

        Dim apiIndexZone As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexZone Is Nothing) Then
            apiIndexZone = CType(oIndexZone, IndexZone).ApiInterface
        End If

        Using New ComDisposer(apiIndexZone)
            arrParams(1) = 0
            arrParams(2) = Utility.GetCOMObject(apiIndexZone)
            m_oImplementation.RunMethod(1275, arrParams)
        End Using
    End Sub


    Public Sub DeleteIndexGroupZone(ByRef oIndexGroupZone As IIndexGroupZone) Implements ISamplePage.DeleteIndexGroupZone


        Dim arrParams(0 To 2) As Object

        Dim apiIndexGroupZone As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexGroupZone Is Nothing) Then
            apiIndexGroupZone = CType(oIndexGroupZone, IndexGroupZone).ApiInterface
        End If

        Using New ComDisposer(apiIndexGroupZone)
            arrParams(1) = 0
            arrParams(2) = Utility.GetCOMObject(apiIndexGroupZone)
            m_oImplementation.RunMethod(1276, arrParams)
        End Using
    End Sub


    ''' <summary>
    ''' A wrapper of any class other than IndexGrpMemZone makes the CType cast throw before
    ''' RunMethod is reached.
    ''' </summary>
    Public Sub DeleteIndexGrpMemZone(ByRef oIndexGrpMemZone As IIndexGrpMemZone) Implements ISamplePage.DeleteIndexGrpMemZone


        Dim arrParams(0 To 2) As Object

        Dim apiIndexGrpMemZone As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexGrpMemZone Is Nothing) Then
            apiIndexGrpMemZone = CType(oIndexGrpMemZone, IndexGrpMemZone).ApiInterface
        End If

        Using New ComDisposer(apiIndexGrpMemZone)
            arrParams(1) = 0
            arrParams(2) = Utility.GetCOMObject(apiIndexGrpMemZone)
            m_oImplementation.RunMethod(1275, arrParams)
        End Using
    End Sub

    ''' <summary>
    ''' Builds the same arguments as CreateManualIndexZone, then reads the created zone out of slot
    ''' 1 after the call. For example, if slot 1 still holds the 0 it was given, or anything that
    ''' does not convert, the function returns Nothing instead of a wrapper.
    ''' </summary>
    Public Function CreateManualIndexZoneEx(ByRef oIndexField As IIndexField, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) As Galtarix.Capture.AdminModule.InteropServices.IIndexZone Implements ISamplePage.CreateManualIndexZoneEx

        CreateManualIndexZoneEx = Nothing

        Dim arrParams(0 To 6) As Object

        Dim apiIndexField As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexField Is Nothing) Then
            apiIndexField = CType(oIndexField, IndexField).ApiInterface
        End If

        Using New ComDisposer(apiIndexField)
            arrParams(1) = 0
            arrParams(2) = Utility.GetCOMObject(apiIndexField)
            arrParams(3) = lLeft
            arrParams(4) = lTop
            arrParams(5) = lWidth
            arrParams(6) = lHeight
            ' RunMethodRef is used, not RunMethod, because slot 1 of arrParams is read after the
            ' call as the result.
            m_oImplementation.RunMethodRef(1277, arrParams)

            Dim oReturnObj As IndexZone = Nothing
            Dim apiIndexZone As Galtarix.Kacui.IOleApiBase = Nothing

            ' When the conversion succeeds, a new IndexZone wrapper is built and given the API
            ' object. When it fails, oReturnObj stays Nothing and that is what is returned.
            If m_oImplementation.ConvertObjectToOleApiBase(arrParams(1), apiIndexZone, False) Then
                oReturnObj = New IndexZone()
                oReturnObj.ApiInterface = apiIndexZone
            End If

            CreateManualIndexZoneEx = oReturnObj
        End Using
    End Function


    ''' <summary>
    ''' Combines the eight-slot layout of CreateAutoIndexZone with the slot 1 result read of
    ''' CreateManualIndexZoneEx.
    ''' </summary>
    Public Function CreateAutoIndexZoneEx(ByRef oIndexField As IIndexField, ByRef oRecognitionProf As IRecognitionProf, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) As Galtarix.Capture.AdminModule.InteropServices.IIndexZone Implements ISamplePage.CreateAutoIndexZoneEx

        CreateAutoIndexZoneEx = Nothing

        Dim arrParams(0 To 7) As Object

        Dim apiIndexField As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexField Is Nothing) Then
            apiIndexField = CType(oIndexField, IndexField).ApiInterface
        End If

        Dim apiRecognitionProf As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oRecognitionProf Is Nothing) Then
            apiRecognitionProf = CType(oRecognitionProf, RecognitionProf).ApiInterface
        End If

        Using New ComDisposer(apiIndexField)
            Using New ComDisposer(apiRecognitionProf)
                arrParams(1) = 0
                arrParams(2) = Utility.GetCOMObject(apiIndexField)
                arrParams(3) = Utility.GetCOMObject(apiRecognitionProf)
                arrParams(4) = lLeft
                arrParams(5) = lTop
                arrParams(6) = lWidth
                arrParams(7) = lHeight
                m_oImplementation.RunMethodRef(1278, arrParams)

                Dim oReturnObj As IndexZone = Nothing
                Dim apiIndexZone As Galtarix.Kacui.IOleApiBase = Nothing

                If m_oImplementation.ConvertObjectToOleApiBase(arrParams(1), apiIndexZone, False) Then
                    oReturnObj = New IndexZone()
                    oReturnObj.ApiInterface = apiIndexZone
                End If

                CreateAutoIndexZoneEx = oReturnObj
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Follows the CreateManualIndexZoneEx pattern, but wraps the slot 1 result in an
    ''' IndexGroupZone instead of an IndexZone.
    ''' </summary>
    Public Function CreateIndexGroupZoneEx(ByRef oIndexField As IIndexField, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) As Galtarix.Capture.AdminModule.InteropServices.IIndexGroupZone Implements ISamplePage.CreateIndexGroupZoneEx

        CreateIndexGroupZoneEx = Nothing

        Dim arrParams(0 To 6) As Object

        Dim apiIndexField As Galtarix.Kacui.IOleApiBase = Nothing
        If (Not oIndexField Is Nothing) Then
            apiIndexField = CType(oIndexField, IndexField).ApiInterface
        End If

        Using New ComDisposer(apiIndexField)
            arrParams(1) = 0
            arrParams(2) = Utility.GetCOMObject(apiIndexField)
            arrParams(3) = lLeft
            arrParams(4) = lTop
            arrParams(5) = lWidth
            arrParams(6) = lHeight
            m_oImplementation.RunMethodRef(1279, arrParams)

            Dim oReturnObj As IndexGroupZone = Nothing
            Dim apiIndexGroupZone As Galtarix.Kacui.IOleApiBase = Nothing

            If m_oImplementation.ConvertObjectToOleApiBase(arrParams(1), apiIndexGroupZone, False) Then
                oReturnObj = New IndexGroupZone()
                oReturnObj.ApiInterface = apiIndexGroupZone
            End If

            CreateIndexGroupZoneEx = oReturnObj
        End Using
    End Function

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' Reads through the Implementation's indexer. Option Strict Off lets the result convert
    ''' implicitly to Integer, so a value that cannot convert fails at run time, not at compile
    ''' time.
    ''' </summary>
    ReadOnly Property PageNumber() As Integer Implements ISamplePage.PageNumber
        Get
            PageNumber = m_oImplementation(1251)
        End Get

    End Property


#End Region

#Region " Auto-generated read-write property "

    ReadOnly Property Filename() As String Implements ISamplePage.Filename
        Get
            Filename = m_oImplementation(1252)
        End Get

    End Property


#End Region

#Region " Auto-generated read-write property "

    ''' <summary>
    ''' Each read builds a new IndexZones wrapper, so two reads never give the same instance, even
    ''' for the same underlying collection. The result is Nothing when the value does not convert to
    ''' an IOleApiBase.
    ''' </summary>
    ReadOnly Property IndexZones() As IIndexZones Implements ISamplePage.IndexZones
        Get
            Dim oReturnObj As IndexZones = Nothing
            Dim vntReturnVal As Object = Nothing
            Dim apiReturnObj As Galtarix.Kacui.IOleApiBase = Nothing
            vntReturnVal = m_oImplementation.RefValue(1253)
            If m_oImplementation.ConvertObjectToOleApiBase(vntReturnVal, apiReturnObj, False) Then
                oReturnObj = New IndexZones()
                oReturnObj.ApiInterface = apiReturnObj
            End If
            IndexZones = oReturnObj
        End Get
    End Property


    ''' <summary>
    ''' This property is not part of ISamplePage, so COM clients cannot reach it through this class.
    ''' DirectCast throws InvalidCastException for any field wrapper that is not an IndexField.
    ''' </summary>
    ReadOnly Property IndexZonesByField(ByVal oIndexField As IIndexField) As IIndexZones
        Get
            Dim oReturnObj As IndexZones = Nothing
            Dim vntReturnVal As Object = Nothing
            Dim apiReturnObj As Galtarix.Kacui.IOleApiBase = Nothing
            Dim apiIndexField As Galtarix.Kacui.IOleApiBase = Nothing
            If oIndexField IsNot Nothing Then
                apiIndexField = DirectCast(oIndexField, IndexField).ApiInterface
            End If
            Using New ComDisposer(apiIndexField)
                ' The field's COM object is the index argument, and the call sits inside the Using
                ' so the field's disposer outlives it.
                vntReturnVal = m_oImplementation.RefValueIndexed(1254, Utility.GetCOMObject(apiIndexField))
                If m_oImplementation.ConvertObjectToOleApiBase(vntReturnVal, apiReturnObj, False) Then
                    oReturnObj = New IndexZones()
                    oReturnObj.ApiInterface = apiReturnObj
                End If
            End Using
            IndexZonesByField = oReturnObj
        End Get
    End Property

#End Region

#Region " Auto-generated read-write property "

    ReadOnly Property IndexGroupZones() As IIndexGroupZones Implements ISamplePage.IndexGroupZones
        Get
            Dim oReturnObj As IndexGroupZones = Nothing
            Dim vntReturnVal As Object = Nothing
            Dim apiReturnObj As Galtarix.Kacui.IOleApiBase = Nothing
            vntReturnVal = m_oImplementation.RefValue(1255)
            If m_oImplementation.ConvertObjectToOleApiBase(vntReturnVal, apiReturnObj, False) Then
                oReturnObj = New IndexGroupZones()
                oReturnObj.ApiInterface = apiReturnObj
            End If
            IndexGroupZones = oReturnObj
        End Get
    End Property


#End Region

#Region " Auto-generated read-write property "

    ReadOnly Property PageWidth() As Integer Implements ISamplePage.PageWidth
        Get
            PageWidth = m_oImplementation(1256)
        End Get

    End Property


#End Region

#Region " Auto-generated read-write property "

    ReadOnly Property PageHeight() As Integer Implements ISamplePage.PageHeight
        Get
            PageHeight = m_oImplementation(1257)
        End Get

    End Property


#End Region

#Region " Auto-generated method "

    ''' <summary>
    ''' Uses ReDim to size a three-slot array with the path in slot 2. The path is copied into the
    ''' array, so nothing is written back to the ByRef argument.
    ''' </summary>
    Public Sub ReplaceImageFile(ByRef strPath As String) Implements ISamplePage.ReplaceImageFile


        Dim arrParams() As Object
        ReDim arrParams(0 To 2)
        arrParams(1) = 0
        arrParams(2) = strPath



        m_oImplementation.RunMethod(1271, arrParams)

    End Sub


#End Region

#Region " IDisposable implementation "

    Private m_bDisposed As Boolean = False

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not (m_bDisposed) Then
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' The empty Using body disposes m_oImplementation on exit and skips it if the field is
    ''' Nothing. m_bDisposed is set even when bDisposing is False, so any later call does nothing.
    ''' </summary>
    Private Sub Dispose(ByVal bDisposing As Boolean)
        If Not (m_bDisposed) Then
            If (bDisposing) Then
                Using m_oImplementation
                End Using
            End If
        End If
        m_bDisposed = True
    End Sub

#End Region

End Class
