' Supplies the enums and the service contract that a WCF client uses to call a workflow SOAP
' service. Each enum is serialized by XmlSerializer as its member name within the XML namespace on
' the type. Every enum here duplicates one in VirtualDocument under a separate CLR type.
' WorkflowServicePort declares three request-reply operations, and each exchanges one request
' object for one response object or a SerializableException fault.
Option Strict On
Option Explicit On


Namespace Workflow
    
    ''' <summary>
    ''' BASE64 is 0 and is the default for an unassigned field. Because this type is separate from
    ''' VirtualDocument.ContentTransferMode, values must be converted between them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentTransferMode
        
        BASE64
        
        MTOM
        
        UCF
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentIntentModifier
        
        [SET]
        
        INSERT
        
        REMOVE
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionType
        
        CLIENT
        
        SERVER
        
        PRIMARY
    End Enum
    
    ''' <summary>
    ''' The seven members number 0 to 6, and UNDEFINED is the default. Incoming text that matches
    ''' none of them fails deserialization.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PermissionType
        
        BASIC
        
        EXTENDED
        
        CUSTOM
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum QualificationValueType
        
        UNDEFINED
        
        [STRING]
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RelationshipIntentModifier
        
        ADD
        
        REMOVE
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum AspectIntentModifier
        
        ATTACH
        
        DETACH
    End Enum
    
    ''' <summary>
    ''' APPEND is 0 and is the default. The member order matches the other ValueActionType copies
    ''' but not VdmChildrenAction.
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
    ''' ConfigurationName must match an endpoint contract entry in configuration so that a proxy can
    ''' find its binding and address.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://bpm.services.fs.documentum.emc.com/", ConfigurationName:="Workflow.WorkflowServicePort")>  _
    Public Interface WorkflowServicePort
        
        ''' <summary>
        ''' XmlSerializerFormat with SupportFaults serializes bodies and faults with XmlSerializer,
        ''' and a SerializableException detail surfaces as FaultException(Of SerializableException).
        ''' Unlike the other two service contracts, these operations list no ServiceKnownType, so no
        ''' GroupingStrategy is registered here.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function getProcessInfo(ByVal request As getProcessInfoRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getProcessInfoResponse
        
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function getProcessTemplates(ByVal request As getProcessTemplatesRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getProcessTemplatesResponse
        
        ''' <summary>
        ''' This operation uses the same Action "" and ReplyAction "*" settings, and its returned
        ''' part is named return like the other two.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function startProcess(ByVal request As startProcessRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> startProcessResponse
    End Interface
    
End Namespace
