' Action IDs and attributes of the files a remote site sends to its central site besides batches.
Public Enum ACIFileTransfer
    ftAciAttrPathLogs = 5
    ftAciDispCentralSiteUploadDeploymentLogs = 16
    ftAciDispCentralSiteUploadVersionInfo = 17
End Enum
