' Provides a TextFile subclass whose name, type and document ID come from test code instead of the
' host. _Init or the Test setters fill the fields, and new members hide the base ones so callers
' holding a TextFileMock read the mock values. Copy and Delete do nothing here.
Imports System.IO
Imports Galtarix.ReleaseLib

''' <summary>
''' A mock of the delivered KFX TextFile class. 
''' </summary>
Public Class TextFileMock
    Inherits TextFile
    Private _filename As String
    Private _filetype As KfxTextFileType
    Private _uniqueDocumentID As Integer

    'This works around a name hiding warning - the properties on this mock accomodate this. 
    Public Sub _Init(ByVal FileName As String, ByVal FileType As KfxTextFileType, Optional ByVal Directory As String = "", Optional ByVal UID As Integer = -1)

        ' The Directory argument is ignored. UID defaults to -1 when omitted, so DocumentID then
        ' reads -1.
        _filename = FileName
        _filetype = FileType
        _uniqueDocumentID = UID

    End Sub

    ''' <summary>
    ''' Does nothing; TextFilesMock.Copy copies the files itself and never calls this.
    ''' </summary>
    Public Overloads Sub Copy(Optional ByVal Directory As String = "")
    End Sub

    Public Overloads Sub Delete(Optional ByVal Directory As String = "")
    End Sub

    Public Overloads ReadOnly Property FileName() As String
        Get
            Return _filename
        End Get
    End Property

    Public WriteOnly Property FileNameTest() As String
        Set(ByVal value As String)
            _filename = value
        End Set
    End Property

    Public Overloads ReadOnly Property FileType() As KfxTextFileType
        Get
            Return _filetype
        End Get
    End Property

    Public WriteOnly Property FileTypeTest() As KfxTextFileType
        Set(ByVal value As KfxTextFileType)
            _filetype = value
        End Set
    End Property

    ''' <summary>
    ''' Hides the base member and reads the same field that _Init fills from UID.
    ''' </summary>
    Public Shadows Property DocumentID() As Integer
        Get
            Return _uniqueDocumentID
        End Get
        Set(ByVal value As Integer)
            _uniqueDocumentID = value
        End Set
    End Property
End Class
