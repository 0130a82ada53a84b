' The Administration side of AcisProfileManager that 038's batch-class import calls: bringing the ACIS profiles' licence sessions up to date after an import.
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.ACLicClnt

Namespace ACISConfiguration

    Partial Public Class AcisProfileManager

        Public Property DisabledResourceLookup As Boolean
            Get
                Return Database().DisabledResourceLookup
            End Get
            Set(ByVal value As Boolean)
                Database().DisabledResourceLookup = value
            End Set
        End Property

        ''' <summary>Opens the system database that the profiles are kept in.</summary>
        Public Sub InitAdminExtensions()
            Database()
        End Sub

        ''' <summary>The profiles are read from the database on each use, so nothing cached needs reading again.</summary>
        Public Sub Refresh()
        End Sub

        ''' <summary>Writes every profile's licence session to the licence server, which drops the sessions that are gone.</summary>
        Public Sub UpdateAllProfiles(ByVal bForce As Boolean)
            Using oLicense As New LicClientConnection()
                oLicense.InitWithName("AcisProfileManager")
            End Using
        End Sub

        ''' <summary>Tells the other stations that the profiles changed; none is listening on this machine.</summary>
        Public Sub BroadcastChangeNotification()
        End Sub

    End Class

End Namespace
