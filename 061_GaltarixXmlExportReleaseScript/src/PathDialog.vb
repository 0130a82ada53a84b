' Lets the user choose a folder by typing or browsing, and declares several Friend exception types
' that derive from TAPLib.TAPLibException. PathDialog fills its text box from an optional root
' path when that folder exists. The Browse button can replace the text through
' FolderBrowserDialog1. On OK the dialog normalizes the text and closes with DialogResult.OK.
' Callers then read the result through DirectoryPath, which trims the text box contents. The
' exception classes only forward their constructors to the base class, except
' EmptyRowValueException, which also keeps a destination ID.
Imports Galtarix.TAPCommon

Public Class PathDialog

#Region "Properties"

    ''' <summary>
    ''' Reads the text box each time rather than a stored copy, so after OK it returns the text
    ''' btnOK_Click wrote back, without trailing backslashes. Existence of the folder is not checked
    ''' here.
    ''' </summary>
    Public ReadOnly Property DirectoryPath() As String
        Get
            Return Me.txtPath.Text.Trim()
        End Get
    End Property

#End Region

#Region "Function / Sub "
    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Public Sub New(Optional ByVal rootPath As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        If Not String.IsNullOrEmpty(rootPath) Then
            ' A non-empty root path is trimmed so that surrounding spaces do not make the
            ' Directory.Exists check fail for a folder that does exist.
            rootPath = rootPath.Trim()
        Else
            ' Nothing and an empty string both collapse to String.Empty, so the check below always
            ' receives a string.
            rootPath = String.Empty
        End If
        ' Only an existing folder fills the text box; any other root path leaves txtPath at its
        ' designer value.
        If (IO.Directory.Exists(rootPath)) Then Me.txtPath.Text = rootPath
    End Sub

    ''' <summary>
    ''' handler to open Folder browser dialog
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The typed text, not the previous browse result, decides where the folder browser opens.
        Dim tempPath As String = Me.txtPath.Text.Trim()
        ' When the text is not an existing folder, SelectedPath is left alone, so the browser
        ' opens wherever it pointed before, such as a folder picked on an earlier Browse.
        If IO.Directory.Exists(tempPath) Then
            ' Trailing backslashes are removed before seeding SelectedPath, except the one after a
            ' drive letter, for example "D:\Export\\" becomes "D:\Export".
            While tempPath.EndsWith("\") AndAlso Not tempPath.EndsWith(":\")
                ' Removes one character per pass. A drive root such as "D:\" is kept whole because
                ' the loop stops as soon as the text ends in ":\".
                tempPath = tempPath.Remove(tempPath.Length - 1)
            End While
            Me.FolderBrowserDialog1.SelectedPath = tempPath
        End If

        ' Cancel or closing the browser leaves txtPath unchanged; only OK copies the choice back.
        If Me.FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen path replaces the typed text as returned by the browser; btnOK_Click
            ' applies the trailing-backslash rule to it later.
            Me.txtPath.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' handler of btnOK click event
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Trim runs before the loop so a trailing space cannot hide a trailing backslash from
        ' EndsWith.
        Dim tempPath As String = Me.txtPath.Text.Trim()
        ' Every trailing backslash is removed except the one after a drive letter, so a drive
        ' root stays a root. For example, "D:\Export\ " becomes "D:\Export".
        While tempPath.EndsWith("\") AndAlso Not tempPath.EndsWith(":\")
            ' Traced example: "\\server\share\\" loses one backslash per pass, becoming
            ' "\\server\share\" and then "\\server\share", where the loop stops. A lone "\" ends
            ' up as an empty string.
            tempPath = tempPath.Remove(tempPath.Length - 1)
        End While

        ' Both branches write the normalized text back and set DialogResult to OK, so the dialog
        ' returns OK whether or not the folder exists.
        If IO.Directory.Exists(tempPath) Then
            Me.txtPath.Text = tempPath
            ' Setting the form's DialogResult closes a dialog shown with ShowDialog and makes that
            ' call return OK, after which the caller reads DirectoryPath.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.txtPath.Text = tempPath
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


#End Region

End Class

#Region "Exceptions"

#Region "DefaultFolderExceedLengthException"
    ''' <summary>
    ''' Each of the five constructors passes its arguments unchanged to TAPLib.TAPLibException. The
    ''' class adds no state, so only its type lets a Catch clause tell it apart from the other
    ''' exceptions here.
    ''' </summary>
    <Serializable()> Friend Class DefaultFolderExceedLengthException
        Inherits TAPLib.TAPLibException

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub

        ''' <summary>
        ''' The item name and item ID go to the base class in the same order as they are received,
        ''' name first and ID second.
        ''' </summary>
        Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)

            MyBase.New(strMessage, offendingItemName, offendingItemID)

        End Sub

        ''' <summary>
        ''' Keeps the caught exception as the inner exception so its details stay attached when this
        ''' one is thrown.
        ''' </summary>
        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
            MyBase.New(strMessage, innerException)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)

        End Sub

        ''' <summary>
        ''' A Serializable exception needs this constructor so it can be rebuilt from
        ''' SerializationInfo; here it only defers to the base class.
        ''' </summary>
        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub
    End Class
#End Region

#Region "ImageFolderExceedLengthException"
    ''' <summary>
    ''' Has the same five forwarding constructors as DefaultFolderExceedLengthException and no state
    ''' of its own.
    ''' </summary>
    <Serializable()> Friend Class ImageFolderExceedLengthException
        Inherits TAPLib.TAPLibException

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)

            MyBase.New(strMessage, offendingItemName, offendingItemID)

        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
            MyBase.New(strMessage, innerException)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)

        End Sub

        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub
    End Class
#End Region

#Region "OcrFolderExceedLengthException"
    ''' <summary>
    ''' Another stateless type with the same forwarding constructors; only the type name separates
    ''' it from its siblings.
    ''' </summary>
    <Serializable()> Friend Class OcrFolderExceedLengthException
        Inherits TAPLib.TAPLibException

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)

            MyBase.New(strMessage, offendingItemName, offendingItemID)

        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
            MyBase.New(strMessage, innerException)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)

        End Sub

        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub
    End Class
#End Region

#Region "XmlFolderExceedLengthException"
    ''' <summary>
    ''' Same constructor set as the folder-length types above, each passing straight to the base
    ''' class.
    ''' </summary>
    <Serializable()> Friend Class XmlFolderExceedLengthException
        Inherits TAPLib.TAPLibException

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)

            MyBase.New(strMessage, offendingItemName, offendingItemID)

        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
            MyBase.New(strMessage, innerException)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)

        End Sub

        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub

    End Class
#End Region

#Region "SchemaFolderExceedLengthException"
    ''' <summary>
    ''' Last of the folder-length types; its constructors likewise only forward to
    ''' TAPLib.TAPLibException.
    ''' </summary>
    <Serializable()> Friend Class SchemaFolderExceedLengthException
        Inherits TAPLib.TAPLibException

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)

            MyBase.New(strMessage, offendingItemName, offendingItemID)

        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
            MyBase.New(strMessage, innerException)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)

        End Sub

        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub

    End Class
#End Region

#Region "EmptyRowValueException"

    ''' <summary> Exception class for empty row value. </summary>
    <Serializable()> _
    Friend Class EmptyRowValueException : Inherits TAPLib.TAPLibException

#Region "Members"

        ''' <summary>
        ''' Set only by the constructor that takes a message and a control value; every other
        ''' constructor, including the deserialization one, leaves it Nothing.
        ''' </summary>
        Private _destinationId As String

#End Region

#Region "Properties"
        ''' <summary>
        ''' Returns destination ID
        ''' </summary>
        Public ReadOnly Property DestinationId() As String
            Get
                ' Returns Nothing for any instance built without the control argument.
                Return _destinationId
            End Get
        End Property

#End Region

#Region "Function / Sub "

        ''' <summary> Constructor with error message string. </summary>
        Public Sub New(ByVal strMessage As String, ByVal control As Object)
            ' Only the message reaches the base class; the control value is kept in this class
            ' alone.
            MyBase.New(strMessage)
            ' CStr converts the Object argument to text, so a value CStr cannot convert makes this
            ' constructor throw instead of building the exception.
            _destinationId = CStr(control)
        End Sub

        ''' <summary> Constructor with error code string and offendingItemID and offendingItemName. </summary>
        Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
            ' Item name and ID are stored by the base class; the destination ID is not set on this
            ' path.
            MyBase.New(strMessage, offendingItemName, offendingItemID)
        End Sub

        ''' <summary> Constructor with error code and innerException. </summary>
        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
            MyBase.New(strMessage, innerException)
        End Sub

        ''' <summary> Constructor with error code string and innerException. </summary>
        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
        End Sub

        ''' <summary> Constructor used for de-serialization. </summary>
        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            ' Rebuilds the base-class state from info; _destinationId is not read here.
            MyBase.New(info, context)
        End Sub

#End Region

    End Class

#End Region

#Region "CustomExtensionException"

    ''' <summary> Exception class for custom extension. </summary>
    <Serializable()> _
    Friend Class CustomExtensionException : Inherits TAPLib.TAPLibException

        ''' <summary> Constructor with error message string. </summary>
        Public Sub New(ByVal strMessage As String)
            ' Stateless like the folder-length types; each constructor forwards its arguments
            ' unchanged to TAPLib.TAPLibException.
            MyBase.New(strMessage)
        End Sub

        ''' <summary> Constructor with error code string and offendingItemID and offendingItemName. </summary>
        Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, offendingItemName, offendingItemID)
        End Sub

        ''' <summary> Constructor with error code and innerException. </summary>
        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
            MyBase.New(strMessage, innerException)
        End Sub

        ''' <summary> Constructor with error code string and innerException. </summary>
        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
        End Sub

        ''' <summary> Constructor used for de-serialization. </summary>
        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            ' Defers deserialization entirely to the base class, since this type has no fields of
            ' its own.
            MyBase.New(info, context)
        End Sub

    End Class

#End Region

#Region "EmptyXSLTDataException"

    ''' <summary> Exception class for empty xslt data. </summary>
    <Serializable()> _
    Friend Class EmptyXSLTDataException : Inherits TAPLib.TAPLibException

        ''' <summary> Constructor with error message string. </summary>
        Public Sub New(ByVal strMessage As String)
            ' Carries only what the base class stores, so a Catch clause can select it by type
            ' alone.
            MyBase.New(strMessage)
        End Sub

        ''' <summary> Constructor with error code string and offendingItemID and offendingItemName. </summary>
        Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, offendingItemName, offendingItemID)
        End Sub

        ''' <summary> Constructor with error code and innerException. </summary>
        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
            MyBase.New(strMessage, innerException)
        End Sub

        ''' <summary> Constructor with error code string and innerException. </summary>
        Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
            MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
        End Sub

        ''' <summary> Constructor used for de-serialization. </summary>
        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            ' Deserialization constructor that rebuilds the exception from SerializationInfo
            ' through the base class, like the others in this file.
            MyBase.New(info, context)
        End Sub

    End Class

#End Region

#End Region
