' Installs the database, either by initializing an existing one or by creating a new one, and
' records which on the supplied config. FinishInstallation then marks it installed, opens it as
' admin to set default values, and exports the catalog to XML. The config is kept in a field for
' FinishInstallation, so one of the two entry points must run first.
Imports Galtarix.ACLicense
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.DBCopy
Imports Galtarix.IKfxDb

Friend Class clsDatabaseInstaller
    Implements IDisposable
    Private m_oConfig As IKfxConfig
    Private m_oDatabase As New KdoDatabaseRtc


    Sub New()
        m_oDatabase.ActivatePassword = c_strKfxConfigPassword
    End Sub

    Sub InstallExistingDatabase(ByRef oKfxConfig As IKfxConfig)
        m_oConfig = oKfxConfig
        m_oDatabase.InitializeExistingDatabase()
        oKfxConfig.IsCreatedDatabase = False

        ' Let the base configuration know
        FinishInstallation()
    End Sub

    Sub CreateDatabase(ByRef oKfxConfig As IKfxConfig)
        m_oConfig = oKfxConfig
        m_oDatabase.Create()
        oKfxConfig.IsCreatedDatabase = True

        ' Let the base configuration know that we did, in fact
        ' install a database (we're in this method).
        FinishInstallation()
    End Sub

    Private Sub FinishInstallation()
        m_oConfig.IsDatabaseInstalled = True
        InitializeDefaultValues()
        ExportCatalogToXml()
    End Sub

    Private Sub InitializeDefaultValues()
        m_oConfig.IsDatabaseInstalled = True
        m_oDatabase.OpenAdmin()
        m_oDatabase.InitDefaultValues()
        m_oDatabase.Close()
    End Sub

    Private Sub ExportCatalogToXml()
        Using oConverter As New AcisDbXmlConverter
            oConverter.SimpleExportCatalogToXml()
        End Using
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        m_oDatabase.Dispose()
    End Sub
End Class
