''' <summary>
''' Holds one shared clsCAPIni instance and one DAO DBEngine for program-wide use.
''' </summary>
Friend Module UpgradeSupport
    Friend clsCAPIni_definst As New clsCAPIni

    Friend DAODBEngine_definst As New Galtarix.DAO.Interop.DBEngine
End Module
