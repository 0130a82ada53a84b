Option Explicit On 
Option Strict On
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports System.Reflection
' The base class for the InvalidArgumentException and InvalidOperationException exceptions.
Public Class DorvolinException : Inherits COMException

  ''' <summary>
  ''' An empty module ID means Message gets no prefix.
  ''' </summary>
  Protected m_strModuleID As String = ""
  Protected Friend m_nError As Integer = 0
  Protected Friend m_nLineNumber As Integer = 0
  ''' <summary>
  ''' When this is Nothing, Message is returned as is, and braces in the text stay literal.
  ''' </summary>
  Protected Friend m_oaMessageArguments() As Object

  ' Constructor.
  ' Need Inherits COMException
  Public Sub New(ByVal strModuleID As String, ByVal nError As Integer, ByVal strMessage As String)
    ' The error number goes into the HRESULT (see CalcHResult), not only into m_nError.
    MyBase.New(strMessage, CalcHResult(nError))

    m_nError = nError
    m_strModuleID = strModuleID
  End Sub

  ' Constructor With a message Argument
  Public Sub New(ByVal strModuleID As String, ByVal nError As Integer, ByVal strMessage As String, ByVal oArgArray() As Object)
    Me.New(strModuleID, nError, strMessage)
    m_oaMessageArguments = oArgArray
  End Sub

  ' Constructor with source
  Public Sub New(ByVal strModuleID As String, ByVal oSource As Object, ByVal nError As Integer, ByVal strMessage As String)
    Me.New(strModuleID, nError, strMessage)
    If Not oSource Is Nothing Then
      ' Records the type name of the source object. When none is given, the Source getter falls
      ' back to the inner exception.
      Source = oSource.GetType().FullName
    End If

  End Sub

  Public Sub New(ByVal strModuleID As String, ByVal oSource As Object, ByVal nError As Integer, ByVal strMessage As String, ByVal oArgArray() As Object)
    Me.New(strModuleID, nError, strMessage, oArgArray)

    If Not oSource Is Nothing Then
      Source = oSource.GetType().FullName
    End If
  End Sub

  ' Constructor which contains a DorvolinException
  Public Sub New(ByVal strModuleID As String, ByVal oExc As DorvolinException)
    MyBase.New(oExc.MessageUnformatted, oExc)
    ' This base constructor takes no error code, so HResult is set afterwards from the wrapped
    ' error.
    HResult = CalcHResult(oExc.Error)

    m_strModuleID = strModuleID
    m_nError = oExc.Error
    m_oaMessageArguments = oExc.MessageArguments
  End Sub ' New


  ' Protected constructor needed for serialization.
  Protected Sub New(ByVal oInfo As SerializationInfo, ByVal oContext As StreamingContext)
    ' The key names read here must match the ones GetObjectData writes.
    MyBase.New(oInfo, oContext)

    m_strModuleID = oInfo.GetString("m_strModuleID")
    m_nError = oInfo.GetInt32("m_nError")
    m_nLineNumber = oInfo.GetInt32("m_nLineNumber")
    m_oaMessageArguments = CType(oInfo.GetValue("m_oaMessageArguments", (New Object() {}).GetType()), Object())
  End Sub

  ''' <summary>
  ''' Writes the same four keys the serialization constructor reads. A new field must be added in
  ''' both places.
  ''' </summary>
  Public Overrides Sub GetObjectData(ByVal oInfo As SerializationInfo, ByVal oContext As StreamingContext)
    MyBase.GetObjectData(oInfo, oContext)
    oInfo.AddValue("m_strModuleID", m_strModuleID)
    oInfo.AddValue("m_nError", m_nError)
    oInfo.AddValue("m_nLineNumber", m_nLineNumber)
    oInfo.AddValue("m_oaMessageArguments", m_oaMessageArguments, (New Object() {}).GetType())
  End Sub

  '===================================================================
  ' Properties
  '===================================================================

  ' Get the error code
  Public ReadOnly Property [Error]() As Integer
    Get
      Return m_nError
    End Get
  End Property

  ' Get the module ID
  Public ReadOnly Property ModuleID() As String
    Get
      Return m_strModuleID
    End Get
  End Property


  ' Get the unformatted message
  Public ReadOnly Property MessageUnformatted() As String
    Get
      Return MyBase.Message
    End Get
  End Property


  ' Get the message with the exception number prepended
  Public ReadOnly Property MessageWithNumber() As String
    Get
      ' For example, with ErrUnexpectedError this gives "[11001] Galtarix.Capture.DBLiteOpt: "
      ' followed by the text.
      Return "[" & CStr([Error]) & "] " & Message
    End Get
  End Property

  ' Get the array of arguments for the message
  Public ReadOnly Property MessageArguments() As Object()
    Get
      Return m_oaMessageArguments
    End Get
  End Property

  ' Get the MethodBase object that threw the exception
  Public Overridable ReadOnly Property TargetSiteInternal() As System.Reflection.MethodBase
    Get
      ' TargetSite is empty until the exception is thrown, so the inner exception's site is used
      ' instead.
      Dim siteMB As System.Reflection.MethodBase = MyBase.TargetSite
      If siteMB Is Nothing AndAlso Not Me.InnerException Is Nothing Then
        siteMB = Me.InnerException.TargetSite
      End If
      Return siteMB
    End Get
  End Property

  ' Get the exception message, importing the module ID into the message
  Public Overrides ReadOnly Property Message() As String
    Get
      ' The module prefix becomes part of the format string. Any placeholder index past the end of
      ' the argument array makes AppendFormat throw a FormatException.
      If m_oaMessageArguments Is Nothing Then
        Return GetModuleID() & MyBase.Message
      Else
        Dim resultSB As New System.Text.StringBuilder()
        Return resultSB.AppendFormat(GetModuleID() & MyBase.Message, m_oaMessageArguments).ToString()
      End If
    End Get
  End Property


  ' Get the stack trace, using information from an inner exception if possible
  Public Overrides ReadOnly Property StackTrace() As String
    Get
      Dim strStackTrace As String = MyBase.StackTrace
      ' The stack trace is empty until the exception is thrown, so a wrapper that has not been
      ' thrown yet shows its inner exception's trace.
      If (strStackTrace Is Nothing) OrElse (strStackTrace.Length <= 0) Then
        If Not Me.InnerException Is Nothing Then
          strStackTrace = Me.InnerException.StackTrace
        End If
      End If
      Return strStackTrace
    End Get
  End Property


  ' Get or set the exception source, defaulting to the inner exception source if possible
  Public Overrides Property Source() As String
    Get
      Dim strSource As String
      strSource = MyBase.Source
      If (strSource Is Nothing) OrElse (strSource.Length <= 0) Then
        If Not Me.InnerException Is Nothing Then
          strSource = Me.InnerException.Source
        End If
      End If
      Return strSource
    End Get
    Set(ByVal value As String)
      MyBase.Source = value
    End Set
  End Property


  '===================================================================
  ' Protected methods
  '===================================================================

  ' Calculate the Exception HRESULT
  Protected Shared Function CalcHResult(ByVal nError As Integer) As Integer
    ' Sets the failure bit and facility &HA over the error number. For example, &H2AF9 gives
    ' &H800A2AF9. Numbers above &HFFFF would spill into the facility bits.
    Return &H800A0000 Or nError
  End Function


  ' Get the module ID string for the message header
  Protected Function GetModuleID() As String
    ' Adds ": " only when a module ID is set.
    If Not String.IsNullOrEmpty(m_strModuleID) Then
      Return m_strModuleID & ": "
    Else
      Return ""
    End If
  End Function

End Class  ' DorvolinException
