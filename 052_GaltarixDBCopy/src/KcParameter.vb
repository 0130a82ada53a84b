' Wraps a single command parameter behind the same parameter interface. Reads and writes of type,
' length, name and value are forwarded to the held object, and Dispose releases that object's COM
' reference.
Option Compare Text
Option Strict On
Option Explicit On
Option Infer Off

Public Class KcParameter
    Implements IDisposable
    Implements IKdoLib.IKdoParameter

    ''' <summary>
    ''' Every property reaches this field directly, so after Dispose sets it to Nothing, any
    ''' property access raises NullReferenceException.
    ''' </summary>
    Private m_oParam As IKdoLib.IKdoParameter
    Private m_bDisposed As Boolean

#Region "IDisposable"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag is set only inside this guard, so the release happens once, and it runs whether
        ' disposing is True or False.
        If Not m_bDisposed Then
            If disposing Then
                ' Any managed resources go here...
            End If
            ' Any common unmanaged resources go here...

            If System.Runtime.InteropServices.Marshal.IsComObject(m_oParam) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oParam)
            m_oParam = Nothing
            m_bDisposed = True
        End If
    End Sub

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The ByRef parameter is only read, so the wrapper holds the caller's reference rather than a
    ''' copy.
    ''' </summary>
    Public Sub New(ByRef oParam As IKdoLib.IKdoParameter)
        m_oParam = oParam
    End Sub

    Public Sub New(ByRef oParam As IKdoLib.KdoParameter)
        m_oParam = oParam
    End Sub

#End Region
    Public Property DataType() As Galtarix.IKdoLib.KfxDataType Implements IKdoLib.IKdoParameter.DataType
        Set(ByVal Value As Galtarix.IKdoLib.KfxDataType)
            m_oParam.DataType = Value
        End Set
        Get
            DataType = m_oParam.DataType()
        End Get
    End Property

    Public Property Length() As Integer Implements IKdoLib.IKdoParameter.Length
        Set(ByVal Value As Integer)
            m_oParam.Length = Value
        End Set
        Get
            Length = m_oParam.Length
        End Get
    End Property

    Public Property Name() As String Implements IKdoLib.IKdoParameter.Name
        Set(ByVal Value As String)
            m_oParam.Name = Value
        End Set
        Get
            Name = m_oParam.Name
        End Get
    End Property

    ''' <summary>
    ''' Value is an untyped Object, passed through without conversion in either direction.
    ''' </summary>
    Public Property Value() As Object Implements IKdoLib.IKdoParameter.Value
        Set(ByVal RHSValue As Object)
            m_oParam.Value = RHSValue
        End Set
        Get
            Value = m_oParam.Value
        End Get
    End Property
End Class
