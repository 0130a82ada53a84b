Imports Galtarix.Capture.SDK.Workflow
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports Galtarix.Capture.SDK.Data

''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModule/Class/*'/ >
Public Class ACWorkflowModule
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowModule

    ''' <summary>
    ''' Set by Init from a Processes record, by InitSpecial, or by the named constructor. The
    ''' parameterless constructor leaves every field at its default until one of these runs.
    ''' </summary>
    Private m_lQueueID As Integer
    Private m_lProcessID As Integer
    Private m_strName As String
    Private m_strModuleID As String
    Private m_oDefaultSite As ACWorkflowSite
    Private Const THIS_FILE As String = "ACWorkflowModule.vb"

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModule/Default_New/*'/ >
    Public Sub New()
        MyBase.New

    End Sub

    ''' <summary>
    ''' Queue and process IDs start at 0 when a module is built from a name and ID instead of a
    ''' record.
    ''' </summary>
    Public Sub New(ByVal strName As String, ByVal strModuleID As String, ByVal oDefaultSite As IACWorkflowSite)
        m_lQueueID = 0
        m_lProcessID = 0
        m_strName = strName
        m_strModuleID = strModuleID
        m_oDefaultSite = DirectCast(oDefaultSite, ACWorkflowSite)
    End Sub

    '    ' Build this object and set the properties based primarily on a record containing
    '    ' information about a Processes record. 
    Friend Sub Init(ByRef oRecordSet As IKdoRecordset, ByVal oWFSites As ACWorkflowSites)

        ' Reads only the current row; the caller owns the recordset and advances it. ProcessID
        ' comes from the OriginalProcessID column.
        m_lQueueID = oRecordSet.FieldValueLong("QueueID")
        m_lProcessID = oRecordSet.FieldValueLong("OriginalProcessID")
        m_strName = oRecordSet.FieldValueString("Name")
        m_strModuleID = oRecordSet.FieldValueString("UniqueID")

        ' The default site is created through the sites collection. When this station is the
        ' central site and the row's site GUID matches the batch definition's site, the module
        ' shares the central site object.
        m_oDefaultSite = oWFSites.CreateWorkflowSite(oRecordSet.FieldValueString("SiteGUID"), oRecordSet.FieldValueString("SiteName"))

    End Sub

    Friend Sub InitSpecial(ByRef oDatabase As IKdoLib.KdoDatabase, ByVal lProcessID As Integer)
        Dim strSQL As String

        '* "Special" modules (such as ACIS ) are not stored in a Processes table and have a system defined lProcessID 
        '* as the PK. The primary process has a +ve value for the ProcessID. The rest have a negative value.
        '* In the wf configuration these modules, unlike 'regular' modules do not have  correspoding entries in the Processes table.
        '* Hence IsSystemOwned flag is 1 in the Processes table entries for rest of the modules whereas it will be 0 for special modules.

        strSQL = "Select * from Processes WHERE OriginalProcessID = " & Math.Abs(lProcessID).ToString

        ' The query uses the absolute value, so a negative special ID finds the same row as its
        ' positive form: -15000 and 15000 both read OriginalProcessID = 15000.
        Using oRecordset As New KcRecordset(oDatabase.OpenRecordset(strSQL))
            ' A special module is never added to the queue map, so its QueueID stays 0.
            m_lQueueID = 0
            ' ProcessID is taken from the row, so it is stored positive even when a negative ID
            ' was passed in.
            m_lProcessID = oRecordset.FieldValueLong("OriginalProcessID")
            m_strName = oRecordset.FieldValueString("Name")
            m_strModuleID = oRecordset.FieldValueString("UniqueID")
        End Using

    End Sub
    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModule/QueueID/*'/ >
    Public ReadOnly Property QueueID() As Integer Implements Galtarix.Capture.SDK.Workflow.IACWorkflowModule.QueueID
        Get
            QueueID = m_lQueueID
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModule/ProcessID/*'/ >
    Public ReadOnly Property ProcessID() As Integer Implements Galtarix.Capture.SDK.Workflow.IACWorkflowModule.ProcessID
        Get
            ProcessID = m_lProcessID
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModule/Name/*'/ >
    Public ReadOnly Property Name() As String Implements Galtarix.Capture.SDK.Workflow.IACWorkflowModule.Name
        Get
            Name = m_strName
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModule/ID/*'/ >
    Public ReadOnly Property ID() As String Implements Galtarix.Capture.SDK.Workflow.IACWorkflowModule.ID
        Get
            ID = m_strModuleID
        End Get

    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowModule/DefaultSite/*'/ >
    Public ReadOnly Property DefaultSite() As Galtarix.Capture.SDK.Workflow.IACWorkflowSite Implements Galtarix.Capture.SDK.Workflow.IACWorkflowModule.DefaultSite
        Get
            DefaultSite = m_oDefaultSite
        End Get
    End Property
End Class
