Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' A network failure on a file; the retry of FileUtil registers this type and tries again.
''' </summary>
<Serializable()>
Public Class RetryingFileException
    Inherits TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub
End Class

''' <summary>
''' A network failure on a folder; the retry of DirectoryUtil registers this type and tries again.
''' </summary>
<Serializable()>
Public Class RetryingDirectoryException
    Inherits TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub
End Class

''' <summary>
''' A network failure while saving an XML document; the retry of XmlUtil registers this type and tries again.
''' </summary>
<Serializable()>
Public Class RetryingXmlException
    Inherits TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub
End Class

''' <summary>
''' The file is in use by another process; not retried.
''' </summary>
<Serializable()>
Public Class CannotAccessException
    Inherits TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub
End Class
