' Declares the option enumerations used inside the registry service's XML data model, plus the
' service contract through which a client calls register, lookup and unregister. Each enum carries
' the XML namespace of its data-model area, so enums with overlapping member names, such as
' ContentIntentModifier and ValueActionType, stay distinct on the wire. None of the members has an
' XmlEnum override, so XmlSerializer writes and reads each value as its member name; bracketed
' members like [SET] or [OBJECT] only escape Visual Basic keywords and still travel as SET and
' OBJECT. Renaming a member therefore changes the XML text it maps to, and incoming text that
' matches no member makes deserialization fail. Each contract operation takes one request message
' type and returns one response message type.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace ContextRegistry
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentTransferMode
        
        '''<remarks/>
        BASE64
        
        '''<remarks/>
        MTOM
        
        '''<remarks/>
        UCF
    End Enum
    
    ''' <summary>
    ''' Service contract for the registry endpoint; ConfigurationName is the exact string a client
    ''' endpoint's contract setting must carry in configuration, and Namespace puts the operation
    ''' messages in the services namespace rather than the data-model namespaces used by the enums.
    ''' All three operations use XmlSerializer formatting instead of the data contract serializer,
    ''' so the enums above and the request and response types are shaped only by their Xml*
    ''' attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://services.rt.fs.documentum.emc.com/", ConfigurationName:="ContextRegistry.ContextRegistryServicePort")>  _
    Public Interface ContextRegistryServicePort
        
        ''' <summary>
        ''' register sends one registerRequest message and returns a registerResponse whose body
        ''' part is named "return". An empty Action means the request goes out with an empty SOAP
        ''' action, and ReplyAction "*" means no particular action is required on the reply.
        ''' SupportFaults makes fault details use XmlSerializer as well.
        ''' ServiceKnownType(GroupingStrategy) lets a GroupingStrategy instance be serialized where
        ''' the message declares a less specific type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy))>  _
        Function register(ByVal request As registerRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> registerResponse
        
        ''' <summary>
        ''' lookup uses the same message pattern and settings as register: one lookupRequest in, one
        ''' lookupResponse out, empty request action, any reply action, XmlSerializer faults and
        ''' GroupingStrategy as a known type. The attributes are listed in a different order, which
        ''' has no effect.
        ''' </summary>
        <System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function lookup(ByVal request As lookupRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> lookupResponse
        
        ''' <summary>
        ''' unregister carries the same formatting, fault and known-type settings as the other two
        ''' operations, taking one unregisterRequest and returning one unregisterResponse.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function unregister(ByVal request As unregisterRequest) As unregisterResponse
    End Interface
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ListUpdateMethod
        
        '''<remarks/>
        REPLACE
        
        '''<remarks/>
        MERGE
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PageFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PageModifierFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
        ALL
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schema.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PropertyInfoFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        NON_INHERITED
        
        '''<remarks/>
        DISPLAY_CONFIG
        
        '''<remarks/>
        ALL
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionTypeFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ResultDataMode
        
        '''<remarks/>
        REFERENCE
        
        '''<remarks/>
        [OBJECT]
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum TargetRoleFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum UrlReturnPolicy
        
        '''<remarks/>
        ALWAYS
        
        '''<remarks/>
        ONLY
        
        '''<remarks/>
        PREFER
        
        '''<remarks/>
        NEVER
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ValueActionType
        
        '''<remarks/>
        APPEND
        
        '''<remarks/>
        INSERT
        
        '''<remarks/>
        DELETE
        
        '''<remarks/>
        [SET]
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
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
