Imports System.Runtime.Serialization

''' <summary>
'''  Custom exception class for hardware key not found errors.
''' </summary>
Public Class NoHardwareKeyException
    Inherits Exception

#Region "Instance Creation"
    ''' <summary>
    ''' Initializes a new instance of the NoHardwareKeyException class 
    ''' </summary>
    Public Sub New()
        ' Fixed English text, not taken from the localized resources, so it is never translated.
        MyBase.New("Unable to find hardware key")
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the NoHardwareKeyException class 
    ''' </summary>
    ''' <param name="message">The exception message</param>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the NoHardwareKeyException class 
    ''' </summary>
    ''' <param name="message">The exception message</param>
    ''' <param name="innerException">The inner exception</param>
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        ' Keeps the underlying exception as InnerException so its type and stack trace stay
        ' available.
        MyBase.New(message, innerException)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the NoHardwareKeyException class with serialized data.
    ''' </summary>
    ''' <param name="info">The SerializationInfo object that holds the serialized object data </param>
    ''' <param name="context">The StreamingContext object that adds contextual information to the deserialized exception</param>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Needed for the exception to be deserialized, for example across an application-domain
        ' boundary; without this constructor deserialization fails.
        MyBase.New(info, context)
    End Sub
#End Region
End Class
