Option Strict On
Option Explicit On


Namespace ObjectService
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", ConfigurationName:="ObjectService.ObjectServicePort")>  _
    Public Interface ObjectServicePort
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function [get](ByVal request As getRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function copy(ByVal request As copyRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> copyResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function delete(ByVal request As deleteRequest) As deleteResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function create(ByVal request As createRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> createResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function update(ByVal request As updateRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> updateResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function validate(ByVal request As validateRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> validateResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function createPath(ByVal request As createPathRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> createPathResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function move(ByVal request As moveRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> moveResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function getObjectContentUrls(ByVal request As getObjectContentUrlsRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getObjectContentUrlsResponse
    End Interface
    
    '''<remarks/>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RelationshipIntentModifier
        
        '''<remarks/>
        ADD
        
        '''<remarks/>
        REMOVE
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ValidationIssueType
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        [ERROR]
        
        '''<remarks/>
        WARNING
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
