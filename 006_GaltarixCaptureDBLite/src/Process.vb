' Holds the fields of one process record for the IProcess interface. The ProcessRow setter stores
' each column of a BCDBCom.ProcessRow in a private field, and every public property returns its
' field unchanged. Instances are created within the assembly (ProcessCollection.Refresh does so),
' and the row must be assigned before any property is read; until then the strings are Nothing and
' the integers zero. Disposal only sets a flag, because no resource is held.
Option Strict On
Option Explicit On
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.Capture.SDK.CustomModule

Public Class Process
  Implements IProcess
#Region "Declarations"
  ''' <summary>
  ''' ProcessCollection uses this value, as a string, for the collection key, so a process with ID
  ''' 12 is stored under "12".
  ''' </summary>
  Private m_nID As Integer

  Private m_strName As String

  Private m_nVersionNumber As Integer

  Private m_strDescription As String

  Private m_strFilterName As String

  Private m_strProgram As String

  Private m_strCommandLineParameters As String

  Private m_strSetupCommandLineParameters As String

  Private m_strSetupProgram As String

  Private m_nImageIndex As Integer

  ''' <summary>
  ''' Holds a String even though the other numeric-prefixed fields are Integers; UniqueID returns it
  ''' as it is.
  ''' </summary>
  Private m_nUniqueID As String

  Private Const THIS_FILE As String = "Process"

  Private disposedValue As Boolean = False

#End Region

#Region "Constructors / Destructors"
  ''' <summary>
  ''' Protected Friend, so outside the assembly only a derived class can construct one, and the
  ''' fields stay empty until ProcessRow is set.
  ''' </summary>
  Protected Friend Sub New()
  End Sub

  ''' <summary>
  ''' This is the only way the fields are filled. Setting it again overwrites every field from the
  ''' new row, and being write-only, it cannot be used to read the row back.
  ''' </summary>
  Friend WriteOnly Property ProcessRow() As BCDBCom.ProcessRow
    Set(rowProcess As BCDBCom.ProcessRow)
      ' SCR-6270 fix: Use DBLite internal database ID for ProcessID as multiple processes may have the same process ID
      ' when both DBClient revision >= 17001 and < 17001 are present in the same database.
      m_nID = rowProcess.ProcessID
      m_strName = rowProcess.Name
      m_nImageIndex = rowProcess.ImageIndex
      m_nUniqueID = rowProcess.UniqueID
      m_strCommandLineParameters = rowProcess.CLP
      m_strDescription = rowProcess.Description
      m_strFilterName = rowProcess.FilterName
      m_strProgram = rowProcess.Program
      m_strSetupCommandLineParameters = rowProcess.SetupCLP
      m_strSetupProgram = rowProcess.SetupProgram
      m_nVersionNumber = rowProcess.VersionNumber
    End Set
  End Property

  Public ReadOnly Property ProcessID() As Integer Implements IProcess.ProcessID
    Get
      Return m_nID
    End Get
  End Property

  Public ReadOnly Property Name() As String Implements IProcess.Name
    Get
      Return m_strName
    End Get
  End Property

  Public ReadOnly Property VersionNumber() As Integer Implements IProcess.VersionNumber
    Get
      Return m_nVersionNumber
    End Get
  End Property

  Public ReadOnly Property Description() As String Implements IProcess.Description
    Get
      Return m_strDescription
    End Get
  End Property

  Public ReadOnly Property FilterName() As String Implements IProcess.FilterName
    Get
      Return m_strFilterName
    End Get
  End Property

  Public ReadOnly Property Program() As String Implements IProcess.Program
    Get
      Return m_strProgram
    End Get
  End Property

  Public ReadOnly Property CommandLineParameters() As String Implements IProcess.CommandLineParameters
    Get
      Return m_strCommandLineParameters
    End Get
  End Property

  Public ReadOnly Property SetupCommandLineParameters() As String Implements IProcess.SetupCommandLineParameters
    Get
      Return m_strSetupCommandLineParameters
    End Get
  End Property

  Public ReadOnly Property SetupProgram() As String Implements IProcess.SetupProgram
    Get
      Return m_strSetupProgram
    End Get
  End Property

  Public ReadOnly Property ImageIndex() As Integer Implements IProcess.ImageIndex
    Get
      Return m_nImageIndex
    End Get
  End Property

  Public ReadOnly Property UniqueID() As String Implements IProcess.UniqueID
    Get
      Return m_nUniqueID
    End Get
  End Property

#Region " IDisposable Support "
  'IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    ' There is nothing to release in either branch. The flag still makes repeated Dispose calls
    ' harmless.
    If Not Me.disposedValue Then
      If disposing Then
      End If
    End If
    Me.disposedValue = True
  End Sub

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True) ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
    ' Tells the garbage collector not to run a finalizer for this object, because cleanup has
    ' already happened.
    GC.SuppressFinalize(Me)
  End Sub

  ' IDisposable
#End Region

#End Region

#Region "Methods"
#End Region
End Class
