' Holds the enums and the service contract that a WCF client uses to reach a virtual document SOAP
' service. Each enum is serialized by XmlSerializer as its member name, in the XML namespace
' declared on the type. In several enums the member order differs, so the numeric values differ
' and so does the default value of an unassigned field. VirtualDocumentServicePort declares four
' request-reply operations: update, retrieve, createSnapshot and removeSnapshot. They share one
' attribute set, with ten known types and two fault contracts. A caller builds a request object,
' invokes the operation through a proxy or channel, and reads the response or handles a declared
' fault.
Option Strict On
Option Explicit On


Namespace VirtualDocument
    
    ''' <summary>
    ''' The member name is the text written to the XML. An unassigned field holds BASE64 because
    ''' BASE64 is member 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentTransferMode
        
        BASE64
        
        MTOM
        
        UCF
    End Enum
    
    ''' <summary>
    ''' Set is a VB keyword, so the first member is bracketed, but it still serializes as SET and is
    ''' the default value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentIntentModifier
        
        [SET]
        
        INSERT
        
        REMOVE
    End Enum
    
    ''' <summary>
    ''' This is a separate CLR type from VersionControl.RenditionType, although the XML name,
    ''' namespace and members are the same. Code that moves a rendition type between the two
    ''' services has to convert the value, for example through its name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionType
        
        CLIENT
        
        SERVER
        
        PRIMARY
    End Enum
    
    ''' <summary>
    ''' The order differs from ValueActionType: INSERT is 0 and APPEND is 1 here, while there APPEND
    ''' is 0 and INSERT is 1. An integer cast between the two would therefore turn APPEND into
    ''' INSERT, so convert them by name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum VdmChildrenAction
        
        INSERT
        
        APPEND
        
        REMOVE
        
        [SET]
    End Enum
    
    ''' <summary>
    ''' UNSPECIFIED is 0, so a field that is never assigned sends UNSPECIFIED rather than REFERENCE
    ''' or COPY.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum CopyBehaviorMode
        
        UNSPECIFIED
        
        REFERENCE
        
        COPY
    End Enum
    
    ''' <summary>
    ''' The seven members number 0 to 6 in declaration order. UNDEFINED is therefore the default for
    ''' an unassigned field, and that default is serialized as the text UNDEFINED.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ObjectIdentityType
        
        UNDEFINED
        
        OBJECT_ID
        
        OBJECT_KEY
        
        OBJECT_PATH
        
        QUALIFICATION
        
        COMPOSITE_OBJECT_ID
        
        STRING_URI
    End Enum
    
    ''' <summary>
    ''' BASIC is 0 and is the default. Workflow declares an identical enum, which is a different CLR
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PermissionType
        
        BASIC
        
        EXTENDED
        
        CUSTOM
    End Enum
    
    ''' <summary>
    ''' String is a VB keyword, so it is bracketed, and the serialized value is STRING. UNDEFINED is
    ''' the default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum QualificationValueType
        
        UNDEFINED
        
        [STRING]
    End Enum
    
    ''' <summary>
    ''' Only two values exist, and ADD is the default at 0. Any other incoming text fails
    ''' deserialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RelationshipIntentModifier
        
        ADD
        
        REMOVE
    End Enum
    
    ''' <summary>
    ''' ATTACH is 0, so an unassigned modifier of this type means ATTACH when it is sent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum AspectIntentModifier
        
        ATTACH
        
        DETACH
    End Enum
    
    ''' <summary>
    ''' This has the same members and order as the VersionControl and Workflow copies, but each copy
    ''' is its own CLR type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ValueActionType
        
        APPEND
        
        INSERT
        
        DELETE
        
        [SET]
    End Enum
    
    ''' <summary>
    ''' LOW is 0 and is the default. The names, not the numbers, travel in the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ClusteringRange
        
        LOW
        
        MEDIUM
        
        HIGH
    End Enum
    
    ''' <summary>
    ''' ALWAYS is the default. The members match VersionControl.UrlReturnPolicy, which is a separate
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum UrlReturnPolicy
        
        ALWAYS
        
        ONLY
        
        PREFER
        
        NEVER
    End Enum
    
    ''' <summary>
    ''' SPECIFIED comes first, so an unassigned filter is SPECIFIED. PageFilter below has the same
    ''' shape.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PageModifierFilter
        
        SPECIFIED
        
        ANY
    End Enum
    
    ''' <summary>
    ''' The members and order are the same as PageModifierFilter, but a value of one type must be
    ''' converted before it is used as the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PageFilter
        
        SPECIFIED
        
        ANY
    End Enum
    
    ''' <summary>
    ''' The XML namespace differs from most enums in this file. NONE is 0, so an unassigned field
    ''' asks for NONE.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schema.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PropertyInfoFilter
        
        NONE
        
        NON_INHERITED
        
        DISPLAY_CONFIG
        
        ALL
    End Enum
    
    ''' <summary>
    ''' IMPLIED is the default at 0. The same enum exists in VersionControl as a separate CLR type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum DeleteVersionStrategy
        
        IMPLIED
        
        SELECTED_VERSIONS
        
        UNUSED_VERSIONS
        
        ALL_VERSIONS
    End Enum
    
    ''' <summary>
    ''' IMPLIED is 0 and is therefore what an unassigned field sends.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum VersionStrategy
        
        IMPLIED
        
        NEXT_MAJOR
        
        NEXT_MINOR
        
        SAME_VERSION
        
        BRANCH_VERSION
    End Enum
    
    ''' <summary>
    ''' Object is a VB keyword, hence the brackets. The serialized value is OBJECT, and REFERENCE is
    ''' the default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ResultDataMode
        
        REFERENCE
        
        [OBJECT]
    End Enum
    
    ''' <summary>
    ''' NONE comes first here, so an unassigned RelationshipNameFilter is NONE, whereas an
    ''' unassigned TargetRoleFilter is SPECIFIED. Filters that look alike therefore default
    ''' differently.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RelationshipNameFilter
        
        NONE
        
        SPECIFIED
        
        ANY
    End Enum
    
    ''' <summary>
    ''' Single is a VB keyword, so it is bracketed. SINGLE is 0 and is the default, and the wire
    ''' text is SINGLE.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum DepthFilter
        
        [SINGLE]
        
        SPECIFIED
        
        UNLIMITED
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum TargetRoleFilter
        
        SPECIFIED
        
        ANY
    End Enum
    
    ''' <summary>
    ''' This follows the same NONE, SPECIFIED, ANY order as RelationshipNameFilter and
    ''' PermissionTypeFilter, with NONE as the default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum FormatFilter
        
        NONE
        
        SPECIFIED
        
        ANY
    End Enum
    
    ''' <summary>
    ''' REPLACE is 0 and is the default. An incoming value other than the two names fails
    ''' deserialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ListUpdateMethod
        
        REPLACE
        
        MERGE
    End Enum
    
    ''' <summary>
    ''' NONE is the default at 0, as in FormatFilter.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PermissionTypeFilter
        
        NONE
        
        SPECIFIED
        
        ANY
    End Enum
    
    ''' <summary>
    ''' The six members number 0 to 5. NONE is the default, and the bracketed last member still
    ''' serializes as ALL.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PropertyFilterMode
        
        NONE
        
        IMPLIED
        
        SPECIFIED_BY_INCLUDE
        
        SPECIFIED_BY_EXCLUDE
        
        ALL_NON_SYSTEM
        
        [ALL]
    End Enum
    
    ''' <summary>
    ''' IMPLIED is 0, so an unassigned option is sent as IMPLIED.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentRegistryOption
        
        IMPLIED
        
        UNREGISTERED
        
        REGISTERED_AS_VIEWED
    End Enum
    
    ''' <summary>
    ''' SPECIFIED is the default because it comes first.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionTypeFilter
        
        SPECIFIED
        
        ANY
    End Enum
    
    ''' <summary>
    ''' The brackets on CLIENT do not change its name. CLIENT is 0 and is the default, matching the
    ''' copy in VersionControl.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionOption
        
        [CLIENT]
        
        SERVER
        
        PRIMARY
        
        CLIENT_AND_SERVER
        
        PRIMARY_AND_CLIENT
        
        PRIMARY_AND_SERVER
    End Enum
    
    ''' <summary>
    ''' ConfigurationName must match an endpoint contract entry in the application configuration for
    ''' a proxy or ChannelFactory to resolve it by name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/", ConfigurationName:="VirtualDocument.VirtualDocumentServicePort")>  _
    Public Interface VirtualDocumentServicePort
        
        ''' <summary>
        ''' XmlSerializerFormat with SupportFaults uses XmlSerializer for bodies and fault details.
        ''' The ten ServiceKnownType entries let those types, plus GroupingStrategy, be read where a
        ''' broader declared type appears. Two faults are declared, CoreServiceException and
        ''' ServiceException, and each arrives as FaultException of its type. Action "" and
        ''' ReplyAction "*" send an empty action and accept any reply action.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.retrieveResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.ServiceException)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.update)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.createSnapshotResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.createSnapshot)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.removeSnapshot)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.retrieve)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.updateResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(CoreServiceException), Action:="", Name:="CoreServiceException"),  _
         System.ServiceModel.FaultContractAttribute(GetType(ServiceException), Action:="", Name:="ServiceException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function update(ByVal request As updateRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> updateResponse1
        
        ''' <summary>
        ''' The attributes are identical to update's, so changes to known types or faults must be
        ''' repeated on all four operations.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.retrieveResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.ServiceException)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.update)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.createSnapshotResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.createSnapshot)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.removeSnapshot)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.retrieve)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.updateResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(CoreServiceException), Action:="", Name:="CoreServiceException"),  _
         System.ServiceModel.FaultContractAttribute(GetType(ServiceException), Action:="", Name:="ServiceException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function retrieve(ByVal request As retrieveRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> retrieveResponse1
        
        ''' <summary>
        ''' This operation carries the same attribute set. Its returned part is named return, as for
        ''' update and retrieve.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.retrieveResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.ServiceException)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.update)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.createSnapshotResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.createSnapshot)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.removeSnapshot)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.retrieve)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.updateResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(CoreServiceException), Action:="", Name:="CoreServiceException"),  _
         System.ServiceModel.FaultContractAttribute(GetType(ServiceException), Action:="", Name:="ServiceException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function createSnapshot(ByVal request As createSnapshotRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> createSnapshotResponse1
        
        ''' <summary>
        ''' Unlike the other three operations, its return value carries no MessageParameter name.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.retrieveResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.ServiceException)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.update)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.createSnapshotResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.createSnapshot)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.removeSnapshot)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.retrieve)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Galtarix.Documentum.Connector.VirtualDocument.updateResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(CoreServiceException), Action:="", Name:="CoreServiceException"),  _
         System.ServiceModel.FaultContractAttribute(GetType(ServiceException), Action:="", Name:="ServiceException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function removeSnapshot(ByVal request As removeSnapshotRequest) As removeSnapshotResponse1
    End Interface
    
End Namespace
