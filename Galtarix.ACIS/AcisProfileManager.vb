' The ACIS profiles of the batch classes (rescan-site override) and the checks on sites and the enterprise licence, over the system database.
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.ACLicClnt

Namespace ACISConfiguration

    Public Class AcisProfileManager
        Implements IDisposable

        ''' <summary>Licence feature of an enterprise (several central sites) installation.</summary>
        Private Const FEATURE_ACIS_ENTERPRISE As Integer = 45

        Private m_oDatabase As KdoDatabase

        Private Function Database() As KdoDatabase
            If m_oDatabase Is Nothing Then
                m_oDatabase = New KdoDatabaseClass()
                m_oDatabase.Open()
            End If
            Return m_oDatabase
        End Function

        ''' <summary>The site a batch class sends its rejected batches to instead of the usual rescan site, if one is set.</summary>
        Public Function GetRescanSiteOverride(ByVal lBatchDefID As Integer, ByRef strSite As String) As Boolean
            Dim oCommand As KdoCommand = Database().GetNewCommand("procGetAcisRescanSiteOverride", CommandType.StoredProcedure)
            oCommand.AddParameter("lBatchDefID", lBatchDefID)
            Dim oRS As KdoRecordset = oCommand.OpenRecordset()
            If oRS Is Nothing OrElse oRS.EOF Then Return False
            strSite = oRS.FieldValueString("RescanSiteOverride")
            Return strSite <> ""
        End Function

        ''' <summary>Empty when the site is this site or one of the known central sites, else why it cannot take the batch.</summary>
        Public Function SiteCanProcessBatch(ByVal strSiteGuid As String, ByVal strSiteName As String) As String
            Dim oRS As KdoRecordset = Database().GetNewCommand("procGetSiteInfo", CommandType.StoredProcedure).OpenRecordset()
            If Not oRS.EOF AndAlso String.Compare(oRS.FieldValueString("SiteGUID"), strSiteGuid, True) = 0 Then Return ""
            Dim oCommand As KdoCommand = Database().GetNewCommand("procGetAcisCSite", CommandType.StoredProcedure)
            oCommand.AddParameter("strSiteGUID", strSiteGuid)
            If Not oCommand.OpenRecordset().EOF Then Return ""
            Return "The site " & strSiteName & " cannot process this batch."
        End Function

        ''' <summary>Whether the licence allows several central sites.</summary>
        Public Function HasEnterpriseLicense() As Boolean
            Using oLicense As New LicClientConnection()
                Try
                    Return oLicense.HasLicense(FEATURE_ACIS_ENTERPRISE)
                Catch ex As LicClientException
                    Return False
                End Try
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_oDatabase IsNot Nothing Then m_oDatabase.Close()
            m_oDatabase = Nothing
        End Sub

    End Class

End Namespace
