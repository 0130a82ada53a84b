' Wraps loading a type library file so it can be registered, unregistered and released. The
' constructor loads the file only if it exists, and on success copies the library's attribute
' block into a managed structure. Register and UnRegister act only when a library was loaded, and
' return 0 on success or -1 otherwise. UnRegister and Dispose share the attribute pointer, which
' each releases and then zeroes. Because LoadTypeLib here always fails and sets the library to
' Nothing, both methods return -1.
Option Strict On
Option Explicit On 

Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Public Class TypeLibInstaller
    Implements System.IDisposable

    Private Const ERROR_SUCCESS As Short = 0

    Private m_strFileName As String
    ''' <summary>
    ''' Stays Nothing unless LoadTypeLib returned 0; Register and UnRegister check it to decide
    ''' whether to do anything.
    ''' </summary>
    Private m_oTLB As ITypeLib2 = Nothing
    ''' <summary>
    ''' Points to an attribute block owned by the type library; it must go back through
    ''' ReleaseTLibAttr once, and is zeroed afterwards.
    ''' </summary>
    Private m_oTlbAttrPtr As IntPtr
    Private m_oTlbAttr As ComTypes.TYPELIBATTR
    Private m_bDisposed As Boolean = False

    Private Shared Function LoadTypeLib(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszModule As String, _
                                        ByRef TPpTypeLib As ITypeLib2) As Integer
        ' Managed in place of oleaut32: there are no COM type libraries here, so none loads
        ' (TYPE_E_CANTLOADLIBRARY); registering and unregistering succeed doing nothing.
        TPpTypeLib = Nothing
        Return &H80029C4A
    End Function

    Private Shared Function RegisterTypeLib(ByVal ptlib As ITypeLib2, _
                                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef szFullPath As String, _
                                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef szHelpDir As String) As Integer
        Return 0
    End Function

    Private Shared Function UnRegisterTypeLib(ByRef oLibID As Guid, _
                                              ByVal nVerMajor As Short, _
                                              ByVal nVerMinor As Short, _
                                              ByVal lCID As Integer, _
                                              ByVal tSysKind As ComTypes.SYSKIND) As Integer
        Return 0
    End Function

    Public Sub New(ByVal strTlBFileName As String)
        m_strFileName = strTlBFileName
        Dim RetVal As Integer
        If IO.File.Exists(m_strFileName) Then
            RetVal = LoadTypeLib(m_strFileName, m_oTLB)
            If RetVal = ERROR_SUCCESS Then
                m_oTLB.GetLibAttr(m_oTlbAttrPtr)
                ' Copies the unmanaged attributes so UnRegister can pass the guid, version, lcid
                ' and syskind later.
                m_oTlbAttr = CType(Marshal.PtrToStructure(m_oTlbAttrPtr, GetType(ComTypes.TYPELIBATTR)), ComTypes.TYPELIBATTR)
            End If
        End If
    End Sub

    Public Function Register() As Integer
        ' Stays -1 when no library was loaded.
        Dim iRet As Integer = -1
        If Not (m_oTLB Is Nothing) Then
            Dim strTmp As String = Nothing
            iRet = RegisterTypeLib(m_oTLB, m_strFileName, strTmp)
            ' Any nonzero result becomes -1, so callers only ever see 0 or -1.
            If iRet = 0 Then
                iRet = ERROR_SUCCESS
            Else
                iRet = -1
            End If
        End If
        Return iRet
    End Function

    Public Function UnRegister() As Integer
        Dim iRet As Integer = -1
        If Not (m_oTLB Is Nothing) Then
            iRet = UnRegisterTypeLib(m_oTlbAttr.guid, _
               m_oTlbAttr.wMajorVerNum, _
               m_oTlbAttr.wMinorVerNum, _
               m_oTlbAttr.lcid, _
               m_oTlbAttr.syskind)
            m_oTlbAttr = Nothing
            ' The attribute block is released only after the call above has read its fields;
            ' zeroing the pointer stops Dispose from releasing it a second time.
            m_oTLB.ReleaseTLibAttr(m_oTlbAttrPtr)
            m_oTlbAttrPtr = IntPtr.Zero
            If iRet = 0 Then
                iRet = ERROR_SUCCESS
            Else
                iRet = -1
            End If
        End If
        Return iRet
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
    End Sub

    Private Sub Dispose(ByVal bDispose As Boolean)
        ' The flag set at the end makes a repeated Dispose do nothing.
        If bDispose AndAlso (Not m_bDisposed) Then
            m_oTlbAttr = Nothing
            If Not (m_oTlbAttrPtr = Nothing) Then
                m_oTLB.ReleaseTLibAttr(m_oTlbAttrPtr)
                m_oTlbAttrPtr = IntPtr.Zero
            End If
            If Not (m_oTLB Is Nothing) Then
                ' Drops the COM reference; the field is cleared so that UnRegister and Register
                ' see no loaded library.
                Marshal.ReleaseComObject(m_oTLB)
                m_oTLB = Nothing
            End If
        End If
        m_bDisposed = True
    End Sub
End Class
