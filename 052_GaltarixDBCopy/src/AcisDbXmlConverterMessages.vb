''' <summary>Status messages of AcisDbXmlConverter: resource numbers for GetResource (strings str7001-str7004).</summary>
Friend Enum AcisDbXmlConverterMessages
    STATUS_EXPORTSITEPROFILES = 7001
    STATUS_EXPORTUSERPROFILES = 7002
    STATUS_IMPORTSITEPROFILES = 7003
    STATUS_IMPORTUSERPROFILES = 7004
End Enum
