Imports Galtarix.IKdoLib

Imports System.Runtime.InteropServices

'*********************************************************************************
'* NAME: ProcessRow
'*
'* DESCRIPTION: This class stores and manipulates a single record from the Processes
'*              table
'*********************************************************************************
<ClassInterface(ClassInterfaceType.None)>
<ComVisible(True)>
<Guid("2B1F5111-DDC5-49FB-A41D-BEA954550882")>
<ProgId("BCDBCom.ProcessRow")>
Public Class ProcessRow
    Implements IProcessRow

    ''' <summary>
    ''' ProcessRow holds one Processes record. Fields are set only in SetData, and every public
    ''' member is a read-only getter, so a COM caller sees the values from the last SetData
    ''' call. Before that call, Integers read 0, Booleans False and Strings Nothing.
    ''' </summary>
    Private m_lProcessID As Integer
    Private m_strName As String
    Private m_lVersionNumber As Integer
    Private m_strDescription As String
    Private m_strFilterName As String
    Private m_strProgram As String
    Private m_strCLP As String
    Private m_strSetupProgram As String
    Private m_strSetupCLP As String
    Private m_lImageIndex As Integer
    Private m_strUniqueID As String
    Private m_strVersionString As String
    Private m_strIconFile As String
    Private m_lBefore As Integer
    Private m_lAfter As Integer
    Private m_bCustom As Boolean
    Private m_bDeleted As Boolean
    Private m_bSupportsNonImageFiles As Boolean
    Private m_strWorkflowAgentProgID As String
    Private m_bWorkflowAgentSkipIfCantLoad As Boolean
    Private m_bSupportsTableFields As Boolean
    Private m_strSplashScreenFile As String
    Private m_lSuppressPanels As Integer
    Private m_bUsesExtRecogInfo As Boolean
    Private m_bAutoSignOut As Boolean
    Private m_bManaged As Boolean
    '************************************************************************************
    '* ProcessID Property
    '*
    '* Returns the Process ID for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property ProcessID() As Integer Implements IProcessRow.ProcessID
        Get
            ' Like every getter here, this returns the stored field without touching the
            ' database, so the value does not follow later changes to the row.
            ProcessID = m_lProcessID
        End Get
    End Property

    '************************************************************************************
    '* Name Property
    '*
    '* Returns the process name for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property Name() As String Implements IProcessRow.Name
        Get
            Name = m_strName
        End Get
    End Property

    '************************************************************************************
    '* VersionNumber Property
    '*
    '* Returns the process version number for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property VersionNumber() As Integer Implements IProcessRow.VersionNumber
        Get
            VersionNumber = m_lVersionNumber
        End Get
    End Property

    '************************************************************************************
    '* Description Property
    '*
    '* Returns the process description for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property Description() As String Implements IProcessRow.Description
        Get
            Description = m_strDescription
        End Get
    End Property

    '************************************************************************************
    '* FilterName Property
    '*
    '* Returns the filter name for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property FilterName() As String Implements IProcessRow.FilterName
        Get
            FilterName = m_strFilterName
        End Get
    End Property

    '************************************************************************************
    '* Program Property
    '*
    '* Returns the program name for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property Program() As String Implements IProcessRow.Program
        Get
            Program = m_strProgram
        End Get
    End Property

    '************************************************************************************
    '* CLP Property
    '*
    '* Returns the command line parms for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property CLP() As String Implements IProcessRow.CLP
        Get
            CLP = m_strCLP
        End Get
    End Property

    '************************************************************************************
    '* SetupProgram Property
    '*
    '* Returns the setup program for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property SetupProgram() As String Implements IProcessRow.SetupProgram
        Get
            SetupProgram = m_strSetupProgram
        End Get
    End Property

    '************************************************************************************
    '* SetupCLP Property
    '*
    '* Returns the setup CLP for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property SetupCLP() As String Implements IProcessRow.SetupCLP
        Get
            SetupCLP = m_strSetupCLP
        End Get
    End Property

    '************************************************************************************
    '* ImageIndex Property
    '*
    '* Returns the image index for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property ImageIndex() As Integer Implements IProcessRow.ImageIndex
        Get
            ImageIndex = m_lImageIndex
        End Get
    End Property

    '************************************************************************************
    '* UniqueID Property
    '*
    '* Returns Unique ID string for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property UniqueID() As String Implements IProcessRow.UniqueID
        Get
            UniqueID = m_strUniqueID
        End Get
    End Property

    '************************************************************************************
    '* VersionString Property
    '*
    '* Returns the version string for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property VersionString() As String Implements IProcessRow.VersionString
        Get
            VersionString = m_strVersionString
        End Get
    End Property

    '************************************************************************************
    '* IconFile Property
    '*
    '* Returns the icon filename for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property IconFile() As String Implements IProcessRow.IconFile
        Get
            IconFile = m_strIconFile
        End Get
    End Property

    '************************************************************************************
    '* Before Property
    '*
    '* Returns the SortBefore ID for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property Before() As Integer Implements IProcessRow.Before
        Get
            ' Before and After are plain Integers as read from their columns, and no ordering
            ' is worked out here. AddProcess3 and UpdateProcess3 take lAfter ahead of lBefore.
            Before = m_lBefore
        End Get
    End Property

    '************************************************************************************
    '* After Property
    '*
    '* Returns the SortAfter ID for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property After() As Integer Implements IProcessRow.After
        Get
            After = m_lAfter
        End Get
    End Property

    '************************************************************************************
    '* Custom Property
    '*
    '* Returns True/False to denote whether the process is a custom process for the
    '* current record
    '*
    '************************************************************************************
    Public ReadOnly Property Custom() As Boolean Implements IProcessRow.Custom
        Get
            ' Custom and Deleted come from CBool on the column text. They follow the string
            ' conversion rules given in SetData, not the nonzero test used for the later flag
            ' columns.
            Custom = m_bCustom
        End Get
    End Property

    '************************************************************************************
    '* Deleted Property
    '*
    '* Returns True/False to denote whether the current record is marked for deletion
    '*
    '************************************************************************************
    Public ReadOnly Property Deleted() As Boolean Implements IProcessRow.Deleted
        Get
            Deleted = m_bDeleted
        End Get
    End Property

    '************************************************************************************
    '* SupportsNonImageFiles Property
    '*
    '************************************************************************************
    Public ReadOnly Property SupportsNonImageFiles() As Boolean Implements IProcessRow.SupportsNonImageFiles
        Get
            SupportsNonImageFiles = m_bSupportsNonImageFiles
        End Get
    End Property

    '************************************************************************************
    '* WorkflowAgentProgID Property
    '*
    '************************************************************************************
    Public ReadOnly Property WorkflowAgentProgID() As String Implements IProcessRow.WorkflowAgentProgID
        Get
            WorkflowAgentProgID = m_strWorkflowAgentProgID
        End Get
    End Property

    '************************************************************************************
    '* WorkFlowAgentSkipIfCantLoad Property
    '* Don't run enhanced workflow agent if it can't be loaded?
    '*
    '************************************************************************************
    Public ReadOnly Property WorkflowAgentSkipIfCantLoad() As Boolean Implements IProcessRow.WorkflowAgentSkipIfCantLoad
        Get
            WorkflowAgentSkipIfCantLoad = m_bWorkflowAgentSkipIfCantLoad
        End Get
    End Property

    '************************************************************************************
    '* SupportsTableFields Property
    '*
    '************************************************************************************
    Public ReadOnly Property SupportsTableFields() As Boolean Implements IProcessRow.SupportsTableFields
        Get
            SupportsTableFields = m_bSupportsTableFields
        End Get
    End Property

    '************************************************************************************
    '* SplashScreenFile Property
    '*
    '************************************************************************************
    Public ReadOnly Property SplashScreenFile() As String Implements IProcessRow.SplashScreenFile
        Get
            SplashScreenFile = m_strSplashScreenFile
        End Get
    End Property

    '************************************************************************************
    '* SuppressPanels Property
    '*
    '************************************************************************************
    Public ReadOnly Property SuppressPanels() As Integer Implements IProcessRow.SuppressPanels
        Get
            ' Returned exactly as stored, with no zero/nonzero conversion, unlike the flag
            ' properties around it.
            SuppressPanels = m_lSuppressPanels
        End Get
    End Property

    '************************************************************************************
    '* UsesExtRecogInfo Property
    '*
    '************************************************************************************
    Public ReadOnly Property UsesExtRecogInfo() As Boolean Implements IProcessRow.UsesExtRecogInfo
        Get
            UsesExtRecogInfo = m_bUsesExtRecogInfo
        End Get
    End Property

    '************************************************************************************
    '* AutoSignOut Property
    '*
    '************************************************************************************
    Public ReadOnly Property AutoSignOut() As Boolean Implements IProcessRow.AutoSignOut
        Get
            AutoSignOut = m_bAutoSignOut
        End Get
    End Property

    '************************************************************************************
    '* Managed Property
    '*
    '************************************************************************************
    Public ReadOnly Property Managed() As Boolean Implements IProcessRow.Managed
        Get
            ' SetData reads both Managed and AutoSignOut, but AddProcess3 has no parameter for
            ' either. Only UpdateProcess3 takes bAutoSignOut and bManaged.
            Managed = m_bManaged
        End Get
    End Property


    '************************************************************************************
    '* Description: Parses the results returned from a query against the Processes table
    '*              and sets the object property values accordingly.
    '*
    '* Input:       ByRef oRecordSet As IKdoRecordset - IKdoRecordset object.
    '*
    '************************************************************************************
    Friend Sub SetData(ByRef oRecordSet As IKdoRecordset)
        ' SetData reads only the recordset's current row and never moves the cursor, so the
        ' caller must position it on the right record first. oRecordSet is ByRef but is never
        ' reassigned, so the caller's reference is left as it was. Columns are matched by name
        ' strings, so a schema rename is not caught at compile time.
        m_lProcessID = oRecordSet.FieldValueLong("ProcessID")
        m_strName = oRecordSet.FieldValueString("Name")
        m_lVersionNumber = oRecordSet.FieldValueLong("VersionNumber")
        m_strDescription = oRecordSet.FieldValueString("Description")
        m_strFilterName = oRecordSet.FieldValueString("FilterName")
        m_strProgram = oRecordSet.FieldValueString("Program")
        m_strCLP = oRecordSet.FieldValueString("CLP")
        m_strSetupProgram = oRecordSet.FieldValueString("SetupProgram")
        m_strSetupCLP = oRecordSet.FieldValueString("SetupCLP")
        m_lImageIndex = oRecordSet.FieldValueLong("ImageIndex")
        m_strUniqueID = oRecordSet.FieldValueString("UniqueID")
        ' VersionString, IconFile and SplashScreenFile are read through GetString instead of
        ' FieldValueString. A change to how FieldValueString handles a column does not reach
        ' these three.
        m_strVersionString = GetString(oRecordSet, "VersionString")
        m_strIconFile = GetString(oRecordSet, "IconFile")
        m_lBefore = oRecordSet.FieldValueLong("Before")
        m_lAfter = oRecordSet.FieldValueLong("After")
        ' CBool on the column text accepts "True" or "False" in any case, or a numeric string:
        ' "0" gives False, and "1" or "-1" gives True. Any other text throws
        ' InvalidCastException. SetData then stops with the fields above already overwritten
        ' and the ones below still holding their old values.
        m_bCustom = CBool(oRecordSet.FieldValueString("Custom"))
        m_bDeleted = CBool(oRecordSet.FieldValueString("Deleted"))
        ' Use logicals for next two, because column will be NULL for old processes
        ' (if running older database)
        m_bSupportsNonImageFiles = Not (oRecordSet.FieldValueLong("SupportsNonImageFiles") = 0)
        ' Kept as text; nothing here checks that it names a registered class.
        m_strWorkflowAgentProgID = oRecordSet.FieldValueString("WorkflowAgentProgID")
        ' The nonzero test treats 1 and -1 alike as True, and so is any other nonzero value
        ' such as 2. Only 0 gives False.
        m_bWorkflowAgentSkipIfCantLoad = Not (oRecordSet.FieldValueLong("WorkflowAgentSkipIfCantLoad") = 0)
        m_bSupportsTableFields = Not (oRecordSet.FieldValueLong("SupportsTableFields") = 0)
        m_strSplashScreenFile = GetString(oRecordSet, "SplashScreenFile")
        ' Stored as the raw Integer without the nonzero test applied to its neighbours, so
        ' every value the column holds reaches callers unchanged.
        m_lSuppressPanels = oRecordSet.FieldValueLong("SuppressPanels")
        m_bUsesExtRecogInfo = Not (oRecordSet.FieldValueLong("UsesExtRecogInfo") = 0)
        m_bAutoSignOut = Not (oRecordSet.FieldValueLong("AutoSignOut") = 0)
        m_bManaged = Not (oRecordSet.FieldValueLong("Managed") = 0)
    End Sub


End Class

'***********************************************************************************************
'* NAME: Rights Row
'*
'* DESCRIPTION: This class stores and manipulates a single record from either of the
'*              tables "Functions" or "Processes".
'***********************************************************************************************
<ClassInterface(ClassInterfaceType.None)>
<ProgId("BCDBCom.RightsRow")>
<Guid("626A634F-0519-4D78-967A-1D75AB680D00")>
<ComVisible(True)>
Public Class RightsRow
    Implements IRightsRow
    ''' <summary>
    ''' RightsRow holds one right, read either from the Processes table or from a table whose
    ''' columns carry a "col" prefix. RightID always comes from colRightID.
    ''' </summary>
    Private m_strRightID As String
    Private m_strName As String
    Private m_strDescription As String
    Private m_bDeleted As Boolean

    '************************************************************************************
    '* Right ID Property
    '*
    '* Returns the RightID for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property RightID() As String Implements IRightsRow.RightID
        Get
            ' The same kind of string for rows from either table, since SetData reads
            ' colRightID in both cases.
            RightID = m_strRightID
        End Get
    End Property

    '************************************************************************************
    '* Name Property
    '*
    '* Returns the (right) name for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property Name() As String Implements IRightsRow.Name
        Get
            Name = m_strName
        End Get
    End Property

    '************************************************************************************
    '* Description Property
    '*
    '* Returns the description for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property Description() As String Implements IRightsRow.Description
        Get
            Description = m_strDescription
        End Get
    End Property

    '************************************************************************************
    '* Deleted Property
    '*
    '* Returns the Deleted flag for the current record
    '*
    '************************************************************************************
    Public ReadOnly Property Deleted() As Boolean Implements IRightsRow.Deleted
        Get
            ' Always False for rows filled by SetData, which sets it without reading any
            ' column.
            Deleted = m_bDeleted
        End Get
    End Property

    '************************************************************************************
    '* Description: Parses the results returned from a query against the Functions or
    '*              Processes table and sets the object property values accordingly.
    '*
    '* Input:       ByRef oRecordSet As IKdoRecordset - IKdoRecordset object.
    '*
    '************************************************************************************
    Friend Sub SetData(ByRef oRecordSet As IKdoRecordset)
        ' Read before the table check, so both source tables must expose a colRightID column.
        m_strRightID = oRecordSet.FieldValueString("colRightID")
        ' String.Equals is ordinal and case-sensitive. "Processes" takes this branch, while
        ' "processes", "PROCESSES" or a Nothing Table all fall through to the col-prefixed
        ' columns.
        If ("Processes".Equals(oRecordSet.Table)) Then
            m_strName = oRecordSet.FieldValueString("Name")
            Dim varDescription As Object = oRecordSet.FieldValue("Description")
            ' IIf evaluates both of its arguments before choosing. That is harmless here
            ' because neither argument converts varDescription, but a conversion placed inside
            ' the IIf would also run on DBNull. A DBNull description becomes an empty string.
            m_strDescription = CStr(IIf(IsDBNull(varDescription), "", varDescription))
        Else
            ' Any table name other than exactly "Processes" lands here, not only Functions.
            m_strName = oRecordSet.FieldValueString("colName")
            Dim varDescription As Object = oRecordSet.FieldValue("colDescription")
            m_strDescription = CStr(IIf(IsDBNull(varDescription), "", varDescription))
        End If
        ' Assigned explicitly even though the field defaults to False, so refilling the same
        ' RightsRow from another record cannot carry over a True.
        m_bDeleted = False
    End Sub
End Class

'************************************************************************************
'*
'*      Class name:  UserRow
'*
'*      Purpose:    This class stores a single record of user information
'*                 from the Users table.  Note that this class stores the raw data,
'*                 and does not perform any database access.  All database access is
'*                 done via the methods on IBatchCatDBClient.
'*
'************************************************************************************
<ClassInterface(ClassInterfaceType.None)>
<ProgId("BCDBCom.UserRow")>
<Guid("396EEFDF-ABDE-4E8B-90B2-3B27939D557B")>
<ComVisible(True)>
Public Class UserRow
    Implements IUserRow

    ''' <summary>
    ''' UserRow holds one Users record. Fields are set only in SetData, and every public member
    ''' is a read-only getter. Before SetData runs, Integers read 0, Booleans False and Strings
    ''' Nothing.
    ''' </summary>
    Private m_lProfilePrimaryKey As Integer
    Private m_strUserID As String
    Private m_strName As String
    Private m_strDescription As String
    Private m_strUserPwd As String
    Private m_bReadOnly As Boolean
    Private m_bLinked As Boolean
    Private m_lDomainID As Integer
    Private m_strSID As String
    Private m_bTemp As Boolean
    Private m_lTimeOut As Integer


    '****************************************************************************
    '* ProfilePrimaryKey Property
    '*
    '* Returns the profile primary key for the current record
    '*
    '****************************************************************************
    Public ReadOnly Property ProfilePrimaryKey() As Integer Implements IUserRow.ProfilePrimaryKey
        Get
            ProfilePrimaryKey = m_lProfilePrimaryKey
        End Get
    End Property

    '****************************************************************************
    '* UserID Property
    '*
    '* Returns the user ID for the current record
    '*
    '****************************************************************************
    Public ReadOnly Property UserID() As String Implements IUserRow.UserID
        Get
            UserID = m_strUserID
        End Get
    End Property

    '****************************************************************************
    '* Name Property
    '*
    '* Returns the user's name for the current record
    '*
    '****************************************************************************
    Public ReadOnly Property Name() As String Implements IUserRow.Name
        Get
            Name = m_strName
        End Get
    End Property

    '****************************************************************************
    '* Description Property
    '*
    '* Returns the description for the current record
    '*
    '****************************************************************************
    Public ReadOnly Property Description() As String Implements IUserRow.Description
        Get
            Description = m_strDescription
        End Get
    End Property

    '****************************************************************************
    '* UserPwd Property
    '*
    '* Returns the password for the current record
    '*
    '****************************************************************************
    Public ReadOnly Property UserPwd() As String Implements IUserRow.UserPwd
        Get
            ' Returns an empty string both when UserPwd was NULL and when it was stored empty,
            ' so the two cases cannot be told apart here.
            UserPwd = m_strUserPwd
        End Get
    End Property

    '****************************************************************************
    '* ReadOnly Property
    '*
    '* Returns the read/write-ability of user's credentials profile (True/False).
    '*
    '****************************************************************************
    Public ReadOnly Property [ReadOnly]() As Boolean Implements IUserRow.[ReadOnly]
        Get
            [ReadOnly] = m_bReadOnly
        End Get
    End Property

    '****************************************************************************
    '* Linked Property
    '*
    '* If True, then this user is linked to a domain account (via the Users & Groups
    '* administration tool).
    '*
    '****************************************************************************
    Public ReadOnly Property Linked() As Boolean Implements IUserRow.Linked
        Get
            Return m_bLinked
        End Get
    End Property

    '****************************************************************************
    '* DomainID Property
    '*
    '* If Linked = 1, then this is the key to the Domains table.
    '*
    '****************************************************************************
    Public ReadOnly Property DomainID() As Integer Implements IUserRow.DomainID
        Get
            ' Returns 0 when the DomainID column was NULL, so a stored 0 and a NULL look the
            ' same to callers.
            Return m_lDomainID
        End Get
    End Property

    '****************************************************************************
    '* SID Property
    '*
    '* If Linked = 1, then this is the domain account SID.
    '*
    '****************************************************************************
    Public ReadOnly Property SID() As String Implements IUserRow.SID
        Get
            Return m_strSID
        End Get
    End Property

    '****************************************************************************
    '* IsTemp Property
    '*
    '* Returns True of False to denote whether or not the user is a temporary (dynamic)
    '* user (i.e., who has checked into server, but has not been given a permanent
    '* name/password.
    '*
    '****************************************************************************
    Public ReadOnly Property IsTemp() As Boolean Implements IUserRow.IsTemp
        Get
            ' Comes from CBool on the Temp column text, under the same conversion rules as
            ' ReadOnly and Linked.
            IsTemp = m_bTemp
        End Get
    End Property

    '****************************************************************************
    '* TimeOut  Property
    '*
    '* Returns the current timeout value for the user profile.
    '*
    '****************************************************************************
    Public ReadOnly Property TimeOut() As Integer Implements IUserRow.TimeOut
        Get
            Return m_lTimeOut
        End Get
    End Property

    '****************************************************************************
    '*   Subroutine name: SetData()
    '*
    '*   Purpose:  This internal method is called by IBatchCatDBClient to populate
    '*             the data in this object.
    '*
    '****************************************************************************

    Friend Sub SetData(ByRef oRecordSet As IKdoRecordset)

        ' Start by reading the results of the command into memory
        Dim varTemp As Object

        ' Reads only the current row and does not move the cursor. oRecordSet is ByRef but is
        ' never reassigned.
        m_lProfilePrimaryKey = oRecordSet.FieldValueLong("ProfilePrimaryKey")
        m_strUserID = oRecordSet.FieldValueString("UserID")
        m_strName = oRecordSet.FieldValueString("Name")
        m_strDescription = oRecordSet.FieldValueString("Description")
        varTemp = oRecordSet.FieldValue("UserPwd")
        ' UserPwd and DomainID are fetched as raw values first so that DBNull can be tested
        ' before any conversion. IIf evaluates both arguments, which is harmless here only
        ' because neither one converts varTemp.
        m_strUserPwd = CStr(IIf(IsDBNull(varTemp), "", varTemp))
        ' CBool on the text accepts "True", "False" or numeric strings such as "0" and "-1".
        ' Any other text throws InvalidCastException, leaving the fields above already
        ' overwritten.
        m_bReadOnly = CBool(oRecordSet.FieldValueString("ReadOnly"))
        m_bLinked = CBool(oRecordSet.FieldValueString("Linked"))
        varTemp = oRecordSet.FieldValue("DomainID")
        ' NULL maps to 0. Any other value goes through CInt, which rounds halves to even (2.5
        ' gives 2) and throws OverflowException outside the Integer range.
        m_lDomainID = CInt(IIf(IsDBNull(varTemp), 0, varTemp))
        m_strSID = oRecordSet.FieldValueString("SID")
        m_bTemp = CBool(oRecordSet.FieldValueString("Temp"))
        ' Stored as read, with no unit conversion or range check.
        m_lTimeOut = oRecordSet.FieldValueLong("TimeOut")
    End Sub

End Class
