Imports Galtarix.eDocs.ConnectorInterface

''' <summary>
''' Holds sign-in details as plain settable properties with no validation. Values are kept exactly
''' as assigned.
''' </summary>
Public Class User : Implements IUser


#Region "Properties"
    ''' <summary>
    ''' The default profile to use
    ''' </summary>
    Public Property PrimaryProfileName As String Implements IUser.PrimaryProfileName

    ''' <summary>
    ''' The default application/form combination for the current user
    ''' </summary>
    ''' <remarks>
    ''' The primary can vary by connection, so this property
    ''' is deprecated.
    ''' </remarks>
    Public Property ProfileName As String Implements IUser.ProfileName

    ''' <summary>
    ''' Neither constructor sets this property.
    ''' </summary>
    Public Property FolderProfileName As String Implements IUser.FolderProfileName

    ''' <summary>
    ''' The name of the user logged on
    ''' </summary>
    ''' <remarks>
    ''' Adding here for legacy compatability
    ''' </remarks>
    Public Property UserName As String Implements IUser.UserName

    ''' <summary>
    ''' The user password
    ''' </summary>
    Public Property Password As String Implements IUser.Password

    ''' <summary>
    ''' The name of the library automatically logged on to
    ''' </summary>
    Public Property Library As String Implements IUser.Library

    ''' <summary>
    ''' The directory service database of the libary
    ''' </summary>
    Public Property DST As String Implements IUser.DST

    ''' <summary>
    ''' The name of the processing group the user is in
    ''' </summary>
    Public Property PrimaryGroup As String Implements IUser.PrimaryGroup

#End Region

#Region "New"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="username"></param>
    ''' <param name="password"></param>
    ''' <param name="libraby"></param>
    Public Sub New(ByVal username As String, ByVal password As String, ByVal libraby As String)

        ' Only these three values are set. PrimaryProfileName, ProfileName, FolderProfileName, DST
        ' and PrimaryGroup stay Nothing until assigned, and the parameterless constructor leaves
        ' every property Nothing.
        Me.UserName = username
        Me.Password = password
        Me.Library = libraby
    End Sub

    ''' <summary>
    ''' Default
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

End Class
