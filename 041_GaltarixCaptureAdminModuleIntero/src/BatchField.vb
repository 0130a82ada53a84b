' Exposes one batch field to COM and .NET callers as an IBatchField. Name, DisplayLabel, Default,
' Required and Hidden read and write numbered values through the Implementation helper's
' IndexedValue. FieldType instead passes objects: a read wraps the referenced object in a new
' FieldType, and a write unwraps a FieldType back to its API pointer. Instances are created inside
' the assembly, for example by BatchFields.Item, and get their pointer through ApiInterface before
' use.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports Galtarix.Capture.AdminModule.Enums

<Guid("638CFFFA-A63C-11E1-B6C6-005056C00008"),
ClassInterface(ClassInterfaceType.None),
ProgId("CaptureAdminModule.BatchField"),
ComVisible(True)> _
Public Class BatchField
    Implements IBatchField
    Implements IDisposable

#Region "Member variables..."

    ''' <summary>
    ''' Holds this field's API pointer; every property below reads or writes through it.
    ''' </summary>
    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

#End Region

#Region "Construction..."

    ''' <summary>
    ''' Friend, so only this assembly creates fields; the pointer is assigned afterwards through
    ''' ApiInterface.
    ''' </summary>
    Friend Sub New()
        Me.m_oImplementation = New Implementation
    End Sub

#End Region

#Region "Implementation..."

    ''' <summary>
    ''' Readable inside the assembly so that BatchClass.DeleteBatchField can pass this field's
    ''' pointer on.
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

#Region "IBatchField interface..."

    ''' <summary>
    ''' Getter only; CStr passes a Nothing result through as Nothing.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IBatchField.Name
        Get
            Return (CStr(Me.m_oImplementation.IndexedValue(1861)))
        End Get
    End Property

    Public Property DisplayLabel() As String Implements IBatchField.DisplayLabel
        Get
            Return (CStr(Me.m_oImplementation.IndexedValue(1866)))
        End Get

        Set(Value As String)
            Me.m_oImplementation.IndexedValue(1866) = Value
        End Set
    End Property

    Public Property FieldType() As IFieldType Implements IBatchField.FieldType
        Get
            ' Returns Nothing when conversion fails; each read builds a new FieldType, so callers
            ' never share an instance.
            Dim oFieldType As FieldType = Nothing
            Dim oObj As Object = Me.m_oImplementation.RefValue(AdminConst.ML_BatchFieldGetType)
            Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oObj, objIOleApiBase)) Then
                oFieldType = New FieldType
                oFieldType.ApiInterface = objIOleApiBase
            End If
            Return (oFieldType)
        End Get

        Set(Value As IFieldType)
            Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
            ' Value must be this assembly's FieldType, or CType throws InvalidCastException.
            ' Nothing stores a Nothing pointer through GetCOMObject.
            If Not Value Is Nothing Then
                oApi = CType(Value, FieldType).ApiInterface
            End If
            ' The ComDisposer's Dispose runs when the block ends, even if storing the value
            ' throws.
            Using (New ComDisposer(oApi))
                Me.m_oImplementation.RefValue(AdminConst.ML_BatchFieldGetType) = Utility.GetCOMObject(oApi)
            End Using
        End Set
    End Property

    ''' <summary>
    ''' Bracketed because Default is a Visual Basic keyword; the value is handled as a string.
    ''' </summary>
    Public Property [Default]() As String Implements IBatchField.Default
        Get
            Return (CStr(Me.m_oImplementation.IndexedValue(1863)))
        End Get

        Set(Value As String)
            Me.m_oImplementation.IndexedValue(1863) = Value
        End Set
    End Property

    Public Property Required() As Boolean Implements IBatchField.Required
        Get
            ' CBool turns a Nothing result into False.
            Return (CBool(m_oImplementation.IndexedValue(1864)))
        End Get

        Set(Value As Boolean)
            m_oImplementation.IndexedValue(1864) = Value
        End Set
    End Property

    Public Property Hidden() As Boolean Implements IBatchField.Hidden
        Get
            Return (CBool(Me.m_oImplementation.IndexedValue(1865)))
        End Get
        Set(Value As Boolean)
            Me.m_oImplementation.IndexedValue(1865) = Value
        End Set
    End Property

#End Region

#Region "IDisposable members..."

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' The helper is disposed only when called with True, and the flag check makes repeated calls
    ''' do nothing.
    ''' </summary>
    Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                Using (Me.m_oImplementation)
                End Using
            End If
        End If
        ' Set outside the checks, so the field counts as disposed after the first call.
        m_bDisposed = True
    End Sub

#End Region

End Class
