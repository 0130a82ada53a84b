Imports System.Runtime.Serialization

''' <summary>
'''  Custom exception class for log-file opening errors.
''' </summary>
''' <summary>
''' Thrown by LogTraceListener.CreateTextWriter when the log file cannot be opened; its message
''' comes from resource str9016.
''' </summary>
Public Class OpenLogFileException
    Inherits Exception

#Region "Instance Creation"
    ''' <summary>
    ''' Initializes a new instance of the OpenLogFileException class 
    ''' </summary>
    ''' <param name="message">The exception message</param>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the OpenLogFileException class 
    ''' </summary>
    ''' <param name="message">The exception message</param>
    ''' <param name="innerException">The inner exception</param>
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the OpenLogFileException class with serialized data.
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
