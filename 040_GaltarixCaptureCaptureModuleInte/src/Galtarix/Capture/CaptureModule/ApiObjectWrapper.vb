' Holds one object of any type. When the holder is disposed, it calls Dispose on the object if
' that object implements IDisposable, then drops the reference. The class is hidden from COM and
' gives callers a null test and read access to the held object.
Option Compare Text

Imports Galtarix.Capture.CaptureModule.InteropServices
Imports System.Runtime.InteropServices

Namespace Global.Galtarix.Capture.CaptureModule
    <ComVisible(False)> Public Class ApiObjectWrapper(Of T)
        Implements IDisposable

        Private m_oObject As T
        Private m_bDisposedValue As Boolean = False

        Public Sub New(ByVal oObj As T)
            m_oObject = oObj
        End Sub

        ''' <summary>
        ''' True when no object was given, and also after Dispose has cleared the field.
        ''' </summary>
        Public ReadOnly Property IsNull() As Boolean
            Get
                Return IsNothing(m_oObject)
            End Get
        End Property

        Public ReadOnly Property WrappedObject() As T
            Get
                Return m_oObject
            End Get
        End Property

        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not Me.m_bDisposedValue Then
                If disposing Then
                    Dim oDispoableObj As IDisposable
                    If Not IsNothing(m_oObject) Then
                        ' An object that does not implement IDisposable is only released from the
                        ' field, without any cleanup call.
                        If TypeOf m_oObject Is IDisposable Then
                            oDispoableObj = DirectCast(DirectCast(m_oObject, Object), IDisposable)
                            oDispoableObj.Dispose()
                            oDispoableObj = Nothing
                        End If
                    End If
                    m_oObject = Nothing
                End If
            End If

            m_bDisposedValue = True
        End Sub

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Only the first call disposes the held object.
            If Not m_bDisposedValue Then
                Dispose(True)
                GC.SuppressFinalize(Me)
            End If
        End Sub
    End Class
End Namespace
