Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption
Imports Galtarix.FileNet.Connector
Imports ACConfig
Imports System
Imports System.IO
Imports System.Diagnostics
Imports System.Collections.Generic
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports Galtarix.FileNet.ConnectorInterface

#Region "LoginException"
''' <summary>
''' LoginException
''' This class is implemented by FileNet Export connector and called when the export task is not able 
''' to login to CM/ECM using the user name, password and repository as specified in the cm login dialog
''' </summary>
<Serializable> _
Friend Class LoginException
    Inherits TAPLibException

    ''' <summary>
    ''' Only the two constructors that take a LoginFailureType set this field. Every other
    ''' constructor, including the serialization one, leaves it at the enum's default value.
    ''' </summary>
    Private _failureType As Constants.LoginFailureType

    ''' <summary>
    ''' Gets the Failure Type encountered during Login Process. This is used to enable a specific
    ''' set of Error messages for a specific Login Failure Type.
    ''' </summary>
    ''' <value>Enumeration: <see cref="Constants.LoginFailureType">Login Failure Type</see></value>
    ''' <returns>Login Failure Type</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FailureType() As Constants.LoginFailureType
        Get
            Return _failureType
        End Get
    End Property

    ''' <summary>
    ''' Constructor which supplies the message to be used when displaying the error.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    ''' <summary>
    ''' Alternate constructor which supplies the message to be used when displaying the error, and the details of the 
    ''' item for which the error occurred.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    ''' <summary>
    ''' A constructor that takes the message to display for the exception and the inner exception, if any.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="innerException">The inner exception.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    ''' <summary>
    ''' A constructor that takes the message to display for the exception, the inner exception, and the item for which the
    ''' error occurred.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="innerException">The inner exception.</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    ''' <summary>
    ''' Constructor to handle serialization of the exception.
    ''' </summary>
    ''' <param name="info">The serialization information.</param>
    ''' <param name="context">The serialization context.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' A Serializable exception needs this constructor to be rebuilt when it is
        ' deserialized, for example across application domains.
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Format of the new constructor contains the required failure type as a parameter. This method needs
    ''' to be used in the fileNet Connector Export to associate a Login Failure Type.
    ''' </summary>
    ''' <param name="message">The Error Message.</param>
    ''' <param name="failure">Login Failure Type</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal message As String, ByVal failure As Constants.LoginFailureType)
        ' This constructor keeps no inner exception; the failure type is its only extra state.
        MyBase.New(message)
        _failureType = failure
    End Sub

    ''' <summary>
    ''' Format of the new constructor contains the required failure type as a parameter. This method needs
    ''' to be used in the fileNet Connector Export to associate a Login Failure Type.
    ''' </summary>
    ''' <param name="message">The Error Message.</param>
    ''' <param name="failure">Login Failure Type</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal message As String, ByVal failure As Constants.LoginFailureType, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(message, offendingItemName, offendingItemID)
        _failureType = failure
    End Sub
End Class
#End Region

#Region "DocumentNameNotFoundException "

''' <summary>
''' This class is implemented by FileNet Export connector and called when the specified document name 
''' or index data cannot be located in ECM container
''' </summary>
<Serializable> _
Friend Class DocumentNameNotFoundException
    Inherits TAPLibException

    ''' <summary>
    ''' Constructor which supplies the message to be used when displaying the error.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String)
        ' This class has the same constructors as LoginException but no failure type. Each
        ' constructor only forwards to TAPLibException.
        MyBase.New(strMessage)
    End Sub

    ''' <summary>
    ''' Alternate constructor which supplies the message to be used when displaying the error, and the details of the 
    ''' item for which the error occurred.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    ''' <summary>
    ''' A constructor that takes the message to display for the exception and the inner exception, if any.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="innerException">The inner exception.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    ''' <summary>
    ''' A constructor that takes the message to display for the exception, the inner exception, and the item for which the
    ''' error occurred.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="innerException">The inner exception.</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    ''' <summary>
    ''' Constructor to handle serialization of the exception.
    ''' </summary>
    ''' <param name="info">The serialization information.</param>
    ''' <param name="context">The serialization context.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
#End Region

#Region "FolderNameNotFoundException "

''' <summary>
''' This class is implemented by FileNet Export connector and called when the specified folder name  
''' cannot be located in ECM container
''' </summary>
<Serializable> _
Friend Class FolderNameNotFoundException
    Inherits TAPLibException

    ''' <summary>
    ''' Constructor which supplies the message to be used when displaying the error.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    ''' <summary>
    ''' Alternate constructor which supplies the message to be used when displaying the error, and the details of the 
    ''' item for which the error occurred.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    ''' <summary>
    ''' A constructor that takes the message to display for the exception and the inner exception, if any.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="innerException">The inner exception.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    ''' <summary>
    ''' A constructor that takes the message to display for the exception, the inner exception, and the item for which the
    ''' error occurred.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="innerException">The inner exception.</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    ''' <summary>
    ''' Constructor to handle serialization of the exception.
    ''' </summary>
    ''' <param name="info">The serialization information.</param>
    ''' <param name="context">The serialization context.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
#End Region

#Region "NothingToReleaseException "

''' <summary>
''' This class is implemented by FileNet Export connector and called when there is no 
''' new version of release info for release definition
''' </summary>
<Serializable> _
Friend Class NothingToReleaseException
    Inherits TAPLibException

    ''' <summary>
    ''' Constructor which supplies the message to be used when displaying the error.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    ''' <summary>
    ''' Alternate constructor which supplies the message to be used when displaying the error, and the details of the 
    ''' item for which the error occurred.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    ''' <summary>
    ''' A constructor that takes the message to display for the exception and the inner exception, if any.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="innerException">The inner exception.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    ''' <summary>
    ''' A constructor that takes the message to display for the exception, the inner exception, and the item for which the
    ''' error occurred.
    ''' </summary>
    ''' <param name="strMessage">The message to display.</param>
    ''' <param name="innerException">The inner exception.</param>
    ''' <param name="offendingItemName">The offending item.</param>
    ''' <param name="offendingItemID">The offending item's ID.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    ''' <summary>
    ''' Constructor to handle serialization of the exception.
    ''' </summary>
    ''' <param name="info">The serialization information.</param>
    ''' <param name="context">The serialization context.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
#End Region

''' <summary>
''' FileNetDestination
''' Representation of FileNet Properties and Destination Fields + few additional FileNet sensitive 
''' property information in the contained SendList into the FileNet Export Configuration file.
''' </summary>
''' <remarks></remarks>
Public Class FileNetDestination
    Inherits Destination
    Implements ICloneable

    ''' <summary>
    ''' FileNet Datatype associated with this Destination field
    ''' </summary>
    ''' <remarks></remarks>
    Private m_oBackendFieldType As Galtarix.FileNet.ConnectorInterface.IBackendObjectClass.DataType

    ''' <summary>
    ''' Symbolic name of this Destination Field
    ''' </summary>
    ''' <remarks></remarks>
    Private m_strSymbolicName As String

    ''' <summary>
    ''' whether searchable
    ''' </summary>
    ''' <remarks></remarks>
    Private _isSearchable As Boolean = False
    Private _hasMultiValues As Boolean

#Region " Constructor "
    ''' <summary>
    ''' Constructor for the Destination field.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region
    ''' <summary>
    ''' FileNet Column name
    ''' </summary>
    ''' <returns>String </returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FileNetColumnName() As String
        Get
            ' The column name is the ID inherited from Destination. LoadLinks fills ID from
            ' the repository property's symbolic name and leaves the SymbolicName property
            ' unset.
            Return ID
        End Get
    End Property

    ''' <summary>
    ''' FileNet Datatype associated with this Destination field
    ''' </summary>
    ''' <value></value>
    ''' <returns>FileNet Datatype</returns>
    ''' <remarks></remarks>
    Public Property Type() As Galtarix.FileNet.ConnectorInterface.IBackendObjectClass.DataType
        Get
            ' LoadLinks sets this from the property class's DataType when it builds a
            ' destination.
            Return m_oBackendFieldType
        End Get
        Set(ByVal Value As Galtarix.FileNet.ConnectorInterface.IBackendObjectClass.DataType)
            m_oBackendFieldType = Value
        End Set
    End Property

    ''' <summary>
    ''' Symbolic name of this Destination Field
    ''' </summary>
    ''' <value></value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Property SymbolicName() As String
        Get
            Return m_strSymbolicName
        End Get
        Set(ByVal Value As String)
            m_strSymbolicName = Value
        End Set

    End Property

    ''' <summary>
    ''' LoadLinks never sets this or HasMultiValues, so the destinations it builds report False
    ''' for both.
    ''' </summary>
    Public Property IsSearchable() As Boolean
        Get
            Return _isSearchable
        End Get
        Set(value As Boolean)
            _isSearchable = value
        End Set
    End Property

    Public Property HasMultiValues() As Boolean
        Get
            Return _hasMultiValues
        End Get
        Set(value As Boolean)
            _hasMultiValues = value
        End Set
    End Property

    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' MemberwiseClone makes a shallow copy. The value-type and string fields declared here
        ' are independent in the copy, while any reference-type fields inherited from
        ' Destination point to the same objects as the original. The result is Object and must
        ' be cast back to FileNetDestination.
        Return Me.MemberwiseClone()
    End Function
End Class

''' <summary>
''' Binds a FolderDefinitionData to the setup form's folder link grid and folder class combo.
''' Only the two controls are kept, not the form itself.
''' </summary>
Public Class FolderAttributesController
    Private m_tplLinksControl As TAPLinks
    Private m_cboContentTypeComboBox As ComboBox

    Private m_oFolderDefinitionData As FolderDefinitionData

    Public Sub New(ByVal setupForm As SetupForm)
        m_tplLinksControl = setupForm.folderAttributes
        m_cboContentTypeComboBox = setupForm.cboFolderClass
    End Sub

    Public Property FolderDefinitionData() As FolderDefinitionData
        Get
            Return Me.m_oFolderDefinitionData
        End Get
        Set(ByVal value As FolderDefinitionData)
            ' Nothing is accepted here; LoadLinks then clears the grid.
            If value IsNot Nothing Then
                ' This repeats the equal-count rule of the FolderDefinitionData constructor,
                ' because Links is the caller's live list and can change size after
                ' construction. The check runs before the assignment, so a rejected value
                ' leaves the current data and grid untouched.
                If value.FolderClass.PropertyClasses.Count <> value.Links.Count Then
                    Throw New ArgumentException(My.Resources.ExceptionMustEqual, My.Resources.Value)
                End If
            End If
            Me.m_oFolderDefinitionData = value
            ' The grid is rebuilt on every assignment, even when the same object is assigned
            ' again.
            Me.LoadLinks()
        End Set
    End Property

    Private Sub LoadLinks()
        ' The grid is disabled while its rows are removed and re-added. It gets its earlier
        ' Enabled state back at the end.
        Dim bLinksEnabled As Boolean = m_tplLinksControl.Enabled

        m_tplLinksControl.Enabled = False
        m_tplLinksControl.RemoveAllRows()

        If m_oFolderDefinitionData IsNot Nothing Then
            ' Disabling a focused combo moves focus away, so its Enabled and Focused states
            ' are saved first and restored after the selection is set.
            Dim bContentTypesFocused As Boolean = m_cboContentTypeComboBox.Focused
            Dim bContentTypesEnabled As Boolean = m_cboContentTypeComboBox.Enabled
            m_cboContentTypeComboBox.Enabled = False
            ' The entry is found by comparing FolderClass with the combo's items, so it must
            ' be one of them or equal to one.
            m_cboContentTypeComboBox.SelectedItem = m_oFolderDefinitionData.FolderClass
            m_cboContentTypeComboBox.Enabled = bContentTypesEnabled
            If bContentTypesFocused Then
                m_cboContentTypeComboBox.Focus()
            End If

            ' Rows are built in the order of PropertyClasses and paired with Links by index,
            ' so Links(ii) is the export value for the ii-th property. For properties A, B and
            ' C with links "x", "" and "z", the rows are A←x, B←"" and C←z. The equal counts
            ' checked in FolderDefinitionData and in the setter keep Links(ii) in range.
            Dim aDestinations As List(Of FileNetDestination) = (m_oFolderDefinitionData.FolderClass.PropertyClasses _
                .Select(Of FileNetDestination)(Function(f) New FileNetDestination() With {.ID = f.SymbolicName, _
                   .DisplayName = f.DisplayName, .Type = f.DataType, .Required = f.Required})).ToList
            For ii As Integer = 0 To aDestinations.Count - 1
                m_tplLinksControl.AddRow(aDestinations(ii), New Source With {.SourceName = m_oFolderDefinitionData.Links(ii), .SourceType = Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT})
            Next
        Else
            ' With no data the combo is left disabled, without restoring its earlier state,
            ' and moves to its first entry when it has one. An empty combo is left as it is.
            m_cboContentTypeComboBox.Enabled = False
            If m_cboContentTypeComboBox.Items.Count > 0 Then
                m_cboContentTypeComboBox.SelectedIndex = 0
            End If
        End If

        m_tplLinksControl.Enabled = bLinksEnabled
    End Sub
End Class

''' <summary>
''' Pairs a folder class with one export value per property class; the two counts must be equal.
''' </summary>
Public Class FolderDefinitionData
    Private m_oFolderClass As BackendObjectClass
    Private _links As New List(Of String)

    Public Sub New(ByVal folderClass As BackendObjectClass, ByVal links As List(Of String))
        ' A Nothing folderClass or links raises NullReferenceException here, before anything
        ' is stored.
        If folderClass.PropertyClasses.Count <> links.Count Then
            Throw New ArgumentException(My.Resources.ExceptionMustMatch)
        End If
        Me.m_oFolderClass = folderClass
        ' The list is kept by reference, not copied, so later changes the caller makes show up
        ' through Links.
        Me._links = links
    End Sub

    Public ReadOnly Property FolderClass() As BackendObjectClass
        Get
            Return Me.m_oFolderClass
        End Get
    End Property
    ''' <summary>
    ''' This returns the stored list itself. Adding or removing entries breaks the equal-count
    ''' rule that LoadLinks depends on.
    ''' </summary>
    Public ReadOnly Property Links() As List(Of String)
        Get
            Return Me._links
        End Get
    End Property
End Class
