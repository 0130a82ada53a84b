Option Strict On
Option Explicit On


Namespace RepositoryInquiry
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ClusteringRange
        
        '''<remarks/>
        LOW
        
        '''<remarks/>
        MEDIUM
        
        '''<remarks/>
        HIGH
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentIntentModifier
        
        '''<remarks/>
        [SET]
        
        '''<remarks/>
        INSERT
        
        '''<remarks/>
        REMOVE
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentRegistryOption
        
        '''<remarks/>
        IMPLIED
        
        '''<remarks/>
        UNREGISTERED
        
        '''<remarks/>
        REGISTERED_AS_VIEWED
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentTransferMode
        
        '''<remarks/>
        BASE64
        
        '''<remarks/>
        MTOM
        
        '''<remarks/>
        UCF
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum DeleteVersionStrategy
        
        '''<remarks/>
        IMPLIED
        
        '''<remarks/>
        SELECTED_VERSIONS
        
        '''<remarks/>
        UNUSED_VERSIONS
        
        '''<remarks/>
        ALL_VERSIONS
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum DepthFilter
        
        '''<remarks/>
        [SINGLE]
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        UNLIMITED
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum FormatFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ListUpdateMethod
        
        '''<remarks/>
        REPLACE
        
        '''<remarks/>
        MERGE
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ObjectIdentityType
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        OBJECT_ID
        
        '''<remarks/>
        OBJECT_KEY
        
        '''<remarks/>
        OBJECT_PATH
        
        '''<remarks/>
        QUALIFICATION
        
        '''<remarks/>
        COMPOSITE_OBJECT_ID
        
        '''<remarks/>
        STRING_URI
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PageFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PageModifierFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PermissionType
        
        '''<remarks/>
        BASIC
        
        '''<remarks/>
        EXTENDED
        
        '''<remarks/>
        CUSTOM
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PermissionTypeFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PropertyFilterMode
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        IMPLIED
        
        '''<remarks/>
        SPECIFIED_BY_INCLUDE
        
        '''<remarks/>
        SPECIFIED_BY_EXCLUDE
        
        '''<remarks/>
        ALL_NON_SYSTEM
        
        '''<remarks/>
        [ALL]
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schema.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PropertyInfoFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        NON_INHERITED
        
        '''<remarks/>
        DISPLAY_CONFIG
        
        '''<remarks/>
        [ALL]
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum QualificationValueType
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        [STRING]
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RelationshipNameFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionOption
        
        '''<remarks/>
        CLIENT
        
        '''<remarks/>
        SERVER
        
        '''<remarks/>
        PRIMARY
        
        '''<remarks/>
        CLIENT_AND_SERVER
        
        '''<remarks/>
        PRIMARY_AND_CLIENT
        
        '''<remarks/>
        PRIMARY_AND_SERVER
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionType
        
        '''<remarks/>
        CLIENT
        
        '''<remarks/>
        SERVER
        
        '''<remarks/>
        PRIMARY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionTypeFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", ConfigurationName:="RepositoryInquiry.RepositoryInquiryServicePort")>  _
    Public Interface RepositoryInquiryServicePort
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(getRepositoryList)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ServiceException)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(getRepositoryNameByObjectId)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(getRepositoryNameByObjectIdResponse)),  _
         System.ServiceModel.FaultContractAttribute(GetType(ServiceException), Action:="", Name:="ServiceException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CoreServiceException), Action:="", Name:="CoreServiceException"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function getRepositoryList(ByVal request As getRepositoryListRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getRepositoryListResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(getRepositoryList)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ServiceException)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(getRepositoryNameByObjectId)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(getRepositoryNameByObjectIdResponse)),  _
         System.ServiceModel.FaultContractAttribute(GetType(ServiceException), Action:="", Name:="ServiceException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CoreServiceException), Action:="", Name:="CoreServiceException"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function getRepositoryNameByObjectId(ByVal request As getRepositoryNameByObjectIdRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getRepositoryNameByObjectIdResponse1
    End Interface
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RepositoryType
        
        '''<remarks/>
        MANAGED
        
        '''<remarks/>
        EXTERNAL
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ResultDataMode
        
        '''<remarks/>
        REFERENCE
        
        '''<remarks/>
        [OBJECT]
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum TargetRoleFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum UrlReturnPolicy
        
        '''<remarks/>
        ALWAYS
        
        '''<remarks/>
        ONLY
        
        '''<remarks/>
        [PREFER]
        
        '''<remarks/>
        NEVER
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ValueActionType
        
        '''<remarks/>
        APPEND
        
        '''<remarks/>
        INSERT
        
        '''<remarks/>
        [DELETE]
        
        '''<remarks/>
        [SET]
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum VersionStrategy
        
        '''<remarks/>
        IMPLIED
        
        '''<remarks/>
        NEXT_MAJOR
        
        '''<remarks/>
        NEXT_MINOR
        
        '''<remarks/>
        SAME_VERSION
        
        '''<remarks/>
        BRANCH_VERSION
    End Enum
End Namespace
