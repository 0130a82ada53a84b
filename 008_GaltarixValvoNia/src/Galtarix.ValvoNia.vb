Option Strict On

Imports Galtarix.IValvoNia
Imports System
Imports System.Runtime.InteropServices

#Region "Macro Entry Class"
'''<summary>
'''Holds available macros
''' </summary>
Friend Class MacroEntry
    Implements IMacroEntry
    ''' <summary>
    ''' Macro ID
    ''' </summary>
    Private m_lId As Integer

    ''' <summary>
    '''Macro Name
    ''' </summary>
    Private m_sName As String = String.Empty

    ''' <summary>
    ''' Flags
    ''' </summary>
    Private m_lFlags As Integer

    ''' <summary>
    ''' Field/Macro Type
    ''' </summary>
    Private m_lType As Integer

    ''' <summary>
    '''  Macro's Text Value
    ''' </summary>
    Private m_sTextValue As String = String.Empty

    ''' <summary>
    ''' Marks Custom Batch Fields
    ''' </summary>
    Private m_bIsBatchField As Boolean

    ''' <summary>
    ''' Marks Custom Environmental Variables
    ''' </summary>
    Private m_bIsEnvField As Boolean

    ''' <summary>
    ''' Instantian a MacroEntry Object
    ''' </summary>
    ''' <param name="lId"> The Macro's ID, this is the same as the string
    '''                    identifier in the Resource.vb module</param>
    ''' <param name="sName">          - Display name of the macro</param>
    ''' <param name="lFlags">         - Flags for macro (IValvoNia.lNeed*
    '''                                 flags)</param>
    ''' <param name="lType">          - Field/macro type (SQL_* in MainModule.vb
    '''                                 module)</param>
    Public Sub Init(ByVal lId As Integer, ByVal sName As String, ByVal lFlags As Integer,
                    ByVal lType As Integer)
        ' Init resets every field, including both custom-field markers and the text value. An
        ' instance reused after InitBatchField or InitEnvField therefore becomes a plain
        ' built-in macro again.
        m_lId = lId
        ' The name is kept without braces, and DisplayName adds them. For built-in macros this
        ' is the localized name, which MainModule also uses as the collection key.
        m_sName = sName
        m_lFlags = lFlags
        m_lType = lType
        m_bIsBatchField = False
        m_bIsEnvField = False
        ' After Init, TextValue is String.Empty rather than Nothing.
        m_sTextValue = String.Empty
    End Sub

    ''' <summary>
    ''' Instantiate Macro Entry Object for Custom Batch Fields
    ''' </summary>
    ''' <param name="sName"> Name of Batch Field</param>
    ''' <param name="lType"> Type of Batch Field</param>
    ''' <param name="sValue"> Value of Batch Field</param>
    Public Sub InitBatchField(ByVal sName As String, ByVal lType As Integer, ByVal sValue As String)
        ' Every custom batch field shares ID 2300, so Id cannot tell two batch fields apart.
        ' Use Name or IsBatchField instead.
        m_lId = Resource.ID_MACRO_BATCH_FIELD
        m_sName = sName
        ' Zero flags mean a custom batch field asks for no batch, document or batch-definition
        ' context.
        m_lFlags = 0
        m_lType = lType
        ' sValue is stored exactly as given, so a Nothing value stays Nothing.
        m_sTextValue = sValue
        m_bIsBatchField = True
        m_bIsEnvField = False
    End Sub

    ''' <summary>
    ''' Instantiate Macro Entry Object for Custom Environmental Variables
    ''' </summary>
    ''' <param name="sName">Name of Variable</param>
    ''' <param name="sValue">Value of Variable</param>
    Public Sub InitEnvField(ByVal sName As String, ByVal sValue As String)
        ' All environment variables share ID 2301, so only Name tells them apart.
        m_lId = Resource.ID_MACRO_ENV_FIELD
        m_sName = sName
        m_lFlags = 0
        ' Environment variables are always typed SQL_VARCHAR (12), whatever their value looks
        ' like.
        m_lType = MainModule.SQL_VARCHAR
        m_sTextValue = sValue
        m_bIsBatchField = False
        m_bIsEnvField = True
    End Sub

    ''' <summary>
    ''' Allows programmatic access to the macro's ID
    ''' </summary>
    ''' <value>Reference to macro's ID </value>
    ''' <returns>The macro's ID</returns>
    Public ReadOnly Property Id() As Integer
        Get
            Return m_lId
        End Get
    End Property

    ''' <summary>
    ''' Allows programmatic access to the macro's name
    ''' </summary>
    ''' <value>Reference to macro's name</value>
    ''' <returns>The macro's name without surrounding '{' and '}' characters
    ''' </returns>
    ''' <remarks>You cannot write to the macro's name programatically; its
    ''' properties is read-only. To change the name of a macro, reissue the
    ''' appropriate method in the <see cref="IValvoNia" />
    ''' interface</remarks>
    Public ReadOnly Property Name() As String Implements IMacroEntry.Name
        Get
            ' Name never includes braces or the "$" marker. Compare against it, not
            ' DisplayName, when matching collection keys.
            Return m_sName
        End Get
    End Property

    ''' <summary>
    ''' Allows programmatic access to the macro's name
    ''' </summary>
    ''' <value>Reference to macro's name</value>
    ''' <returns>The macro's name with surrounding '{' and '}' characters
    ''' </returns>
    ''' <remarks>You cannot write to the macro's name programatically; its
    ''' properties is read-only. To change the name of a macro, reissue the
    ''' appropriate method in the <see cref="IValvoNia" />
    ''' interface</remarks>
    Public ReadOnly Property DisplayName() As String Implements IMacroEntry.DisplayName
        Get
            ' The "$" marks a custom batch field. Name "Amount" gives "{$Amount}", while a
            ' built-in or environment entry named "Current Time" gives "{Current Time}".
            If m_bIsBatchField = True Then
                Return "{$" + m_sName + "}"
            Else
                Return "{" + m_sName + "}"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Allows programmatic access to macro's flags
    ''' </summary>
    ''' <value>Reference to macro's flags</value>
    ''' <returns>The macro's flags</returns>
    ''' <remarks>You cannot write to the macro's flags programatically; its
    ''' properties is read-only. To change the flags of a macro, reissue the
    ''' appropriate method in the <see cref="IValvoNia" />
    ''' interface</remarks>
    Public ReadOnly Property Flags() As Integer Implements IMacroEntry.Flags
        Get
            ' This is a bit set of the MainModule lNeeds* and lNoDisplay values, so test it
            ' with And. For example, 5 And lNeedsBatch is nonzero. Custom fields always return
            ' 0.
            Return m_lFlags
        End Get
    End Property

    ''' <summary>
    ''' Allows programmatic access to Macro's SQL Data Type
    ''' </summary>
    ''' <value>Reference to Macro's SQL Data Type</value>
    ''' <returns>The Macro's SQL Data Type
    ''' </returns>
    ''' <remarks>You cannot write to the macro's SQL Data Type
    ''' programatically; its properties is read-only.</remarks>
    Public ReadOnly Property SqlType() As Integer Implements IMacroEntry.SqlType
        Get
            ' The value is one of the SQL_* codes in MainModule.
            Return m_lType
        End Get
    End Property

    ''' <summary>
    ''' Allows programmatic access to Macro's Text Value
    ''' </summary>
    ''' <value>Reference to Macro's Text Value</value>
    ''' <returns>Macro's Text Value</returns>
    ''' <remarks>You cannot write to the macro's Text Value
    ''' programatically; its properties is read-only.</remarks>
    Public ReadOnly Property TextValue() As String Implements IMacroEntry.TextValue
        Get
            Return m_sTextValue
        End Get
    End Property

    ''' <summary>
    ''' Read-only property that allows programmatic access to is batch field
    ''' flag.
    ''' </summary>
    ''' <returns>Boolean value that represents if a macro is a batch field or not.</returns>
    Public ReadOnly Property IsBatchField() As Boolean Implements IMacroEntry.IsBatchField
        Get
            Return m_bIsBatchField
        End Get
    End Property

    ''' <summary>
    ''' Read-only property that allows programmatic access to is environmental variable flag.
    ''' </summary>
    ''' <returns>Boolean value that represents if a macro is an environmental variable or not.</returns>
    Public ReadOnly Property IsEnvField() As Boolean Implements IMacroEntry.IsEnvField
        Get
            Return m_bIsEnvField
        End Get
    End Property
End Class

#End Region
