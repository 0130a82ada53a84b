Imports System
Imports System.Xml
Imports System.Xml.Linq
Imports System.Text
Imports System.IO
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' Saves an XDocument. Network IOExceptions are turned into RetryingXmlException so that, with
''' retry on, the save can be attempted again.
''' </summary>
Public Class XmlUtil
  Implements IXmlUtil


  Private _retryInfo As IRetryInfo

  ''' <summary>
  ''' Argument order differs from the RetryInfo constructor, which takes duration first and then
  ''' count; logging is always left off.
  ''' </summary>
  Public Sub New(ByVal IsRetry As Boolean, ByVal RetryCount As Integer, ByVal RetryDuration As Integer)
    _retryInfo = New RetryInfo(RetryDuration, RetryCount, IsRetry)
  End Sub

  ''' <summary>
  ''' Retry disabled, with count and duration zero.
  ''' </summary>
  Public Sub New()
    Me.New(False, 0, 0)
  End Sub

  Public Sub Save(ByVal m_oDoc As System.Xml.Linq.XDocument, ByVal strFilename As String, ByVal indent As Boolean, ByVal produceByteOrderMark As Boolean, ByVal encodingType As String) Implements IXmlUtil.Save
    If Me._retryInfo.IsRetry Then
      ' The lambda re-runs the whole save, so each attempt rewrites the file from the start; a
      ' fresh RetryUtil is built for each call.
      GetNewRetry.Retry(Function() RawSaveDoc(m_oDoc, strFilename, indent, produceByteOrderMark, encodingType))
    Else
      RawSaveDoc(m_oDoc, strFilename, indent, produceByteOrderMark, encodingType)
    End If
  End Sub
  Private Function IsNetworkErrorCode(ByVal ex As System.IO.IOException, ByVal path As String) As Boolean
    'some common error code
    'System.ComponentModel.Win32Exception (0x80004005): The network path was not found
    'System.ComponentModel.Win32Exception (0x80004005): The specified device is no longer available
    'System.IO.IOException: The specified network name is no longer available.
    Dim winCode = System.Runtime.InteropServices.Marshal.GetHRForException(ex) And &HFFFF
    ' The low 16 bits of the HRESULT carry the Win32 code, e.g. 0x80070043 And &HFFFF = &H43,
    ' which UNCSupport names ERROR_BAD_NET_NAME.
    Select Case winCode
      Case &H35, &H43, &H40, &H79
        Return True
    End Select

    ' This code counts as a network drop only for UNC paths; for other paths the exception is
    ' rethrown unchanged.
    If UNCSupport.IsNetworkPath(path) Then
      If winCode = &H3 Then
        'Network path was not found
        Return True
      End If
    End If
    Return False
  End Function

  Private Function RawSaveDoc(ByVal m_oDoc As System.Xml.Linq.XDocument, ByVal strFilename As String, ByVal indent As Boolean, ByVal produceByteOrderMark As Boolean, ByVal encodingType As String) As Boolean
    ' Case-sensitive match; a Nothing encodingType throws before any file is touched. In this
    ' branch only indent changes the call.
    If encodingType.Equals("ASCII") Then
      Try
        If Not indent Then
          m_oDoc.Save(strFilename, System.Xml.Linq.SaveOptions.DisableFormatting)
        Else
          m_oDoc.Save(strFilename)
        End If
      Catch ex As Exception
        'anyway we try to wrap the error to standard error
        If TypeOf ex Is IOException AndAlso IsNetworkErrorCode(ex, strFilename) Then
          'rewrite the result
          Dim message = ex.Message.Trim
          Throw New RetryingXmlException(String.Format("Create file {0} error. {1}", strFilename, message), ex)
        Else
          Throw
        End If
      End Try
    Else
      If produceByteOrderMark Then
        Try
          If Not indent Then
            m_oDoc.Save(strFilename, System.Xml.Linq.SaveOptions.DisableFormatting)

          Else
            m_oDoc.Save(strFilename)
          End If
        Catch ex As Exception
          If TypeOf ex Is IOException AndAlso IsNetworkErrorCode(ex, strFilename) Then
            'rewrite the result
            Dim message = ex.Message.Trim
            Throw New RetryingXmlException(String.Format("Create file {0} error. {1}", strFilename, message), ex)
          Else
            Throw
          End If
        End Try
      Else
        ' The writer is the only resource held; the Finally block skips it if construction failed.
        Dim xmlTextWriter As XmlTextWriter = Nothing
        Try
          If encodingType.Equals("UTF8") Then
            ' False suppresses the byte-order mark. Any encodingType other than "UTF8" falls to
            ' little-endian UTF-16, also without one.
            Dim encoding As New UTF8Encoding(False)
            xmlTextWriter = New XmlTextWriter(strFilename, encoding)
          Else
            Dim encoding As New UnicodeEncoding(False, False)
            xmlTextWriter = New XmlTextWriter(strFilename, encoding)
          End If
          If Not indent Then
            xmlTextWriter.Indentation = 0
          Else
            xmlTextWriter.Formatting = Formatting.Indented
          End If

          m_oDoc.Save(xmlTextWriter)
        Catch ex As Exception
          If TypeOf ex Is IOException AndAlso IsNetworkErrorCode(ex, strFilename) Then
            'rewrite the result
            Dim message = ex.Message.Trim
            Throw New RetryingXmlException(String.Format("Create file {0} error. {1}", strFilename, message), ex)
          Else
            Throw
          End If
        Finally
          If Not xmlTextWriter Is Nothing Then
            ' Flush comes before Close so buffered output reaches the file, even after a failed
            ' save. Close runs even when the flush fails, and a network failure in either is
            ' rewritten as in the save, so that the save can be retried.
            Try
              Try
                xmlTextWriter.Flush()
              Finally
                xmlTextWriter.Close()
              End Try
            Catch ex As IOException When IsNetworkErrorCode(ex, strFilename)
              Throw New RetryingXmlException(String.Format("Create file {0} error. {1}", strFilename, ex.Message.Trim), ex)
            End Try
          End If
        End Try
      End If
    End If
    ' Failures surface only as exceptions; the Boolean return lets the method serve as a Function
    ' lambda for Retry.
    Return True
  End Function
  Private Function GetNewRetry() As RetryUtil
    Dim util As RetryUtil = New RetryUtil(_retryInfo.MaxCount, _retryInfo.Duration, _retryInfo.IsLogging)
    ' This is the type RawSaveDoc throws for network failures; it rethrows every other exception
    ' unchanged.
    util.RegisterRetry(New Exception() {New RetryingXmlException("Retry Purpose")}, Nothing)
    Return util
  End Function
End Class
