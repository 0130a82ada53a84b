' Holds one workflow site's GUID and name behind the site interface. The constructor routes
' through Init, which stores the GUID lowercased, so the GUID-keyed lookups in ACWorkflowSites,
' which lowercase their keys too, can match it.
Imports Galtarix.Capture.SDK.Workflow

''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSite/Class/*'/ >
Public Class ACWorkflowSite
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSite

    Private m_strSiteGUID As String
    Private m_strName As String

    Public Sub New(ByVal strSiteGuid As String, ByVal strName As String)

        Init(strSiteGuid, strName)

    End Sub

    '    ' Build this object and set the properties based primarily on a record from Processes.
    Friend Sub Init(ByVal strSiteGuid As String, ByVal strName As String)
        ' A null or empty GUID is skipped, so the field stays Nothing on the first Init or keeps
        ' any earlier value. Otherwise, for example, "AB-CD" is stored as "ab-cd".
        If String.IsNullOrEmpty(strSiteGuid) = False Then m_strSiteGUID = strSiteGuid.ToLower()
        m_strName = strName
    End Sub

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSite/SiteGUID/*'/ >
    Public ReadOnly Property SiteGUID() As String Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSite.SiteGUID
        Get
            SiteGUID = m_strSiteGUID
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowSite/Name/*'/ >
    Public ReadOnly Property Name() As String Implements Galtarix.Capture.SDK.Workflow.IACWorkflowSite.Name
        Get
            Name = m_strName
        End Get
    End Property
End Class
