' Defines the value sets and the call contract that a WCF client uses to reach a version control
' SOAP service. The enums are written and read by XmlSerializer as their member names, inside the
' XML namespace set on each type. VersionControlServicePort declares eight request-reply
' operations, and a channel or proxy implements it. Each operation takes one request object and
' returns one response object, so a caller builds the request, invokes the operation, and then
' reads the response or catches the declared fault. Nothing here holds state; the enums only fix
' which text values may appear in requests and responses.
Option Strict On
Option Explicit On


Namespace VersionControl
    
    ''' <summary>
    ''' XmlSerializer maps each member to its name, so the spelling is the wire value. Renaming a
    ''' member changes what is sent. An incoming string that matches no member makes deserialization
    ''' throw InvalidOperationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionOption
        
        ''' <summary>
        ''' The brackets only escape the identifier, so the serialized text is still CLIENT. As the
        ''' first member it has the value 0, which means a field of this type that is never assigned
        ''' holds CLIENT.
        ''' </summary>
        [CLIENT]
        
        SERVER
        
        PRIMARY
        
        CLIENT_AND_SERVER
        
        PRIMARY_AND_CLIENT
        
        PRIMARY_AND_SERVER
    End Enum
    
    ''' <summary>
    ''' Declaration order gives ALWAYS through NEVER the numbers 0 to 3. Those numbers exist only
    ''' inside the program, because the XML carries the names.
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
    ''' The VirtualDocument and Workflow namespaces declare this enum again with the same members.
    ''' Those are separate CLR types, so a value crosses between them only by conversion, for
    ''' example by parsing the member name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ValueActionType
        
        APPEND
        
        INSERT
        
        DELETE
        
        ''' <summary>
        ''' Set is a VB keyword, so it must be bracketed here, but the text on the wire is SET.
        ''' </summary>
        [SET]
    End Enum
    
    ''' <summary>
    ''' IMPLIED comes first, so it is the value that an unassigned field of this type carries and
    ''' then serializes.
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
    ''' Object is a VB keyword, so it is bracketed; the serialized value is OBJECT, and REFERENCE is
    ''' the default at 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ResultDataMode
        
        REFERENCE
        
        [OBJECT]
    End Enum
    
    ''' <summary>
    ''' IMPLIED is 0 and is therefore the default, as in VersionStrategy. The remaining three names
    ''' go over the wire exactly as written.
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
    ''' This enum lives in a different XML namespace from RenditionOption, so the two are not
    ''' interchangeable in a message even though their member names overlap.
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
    ''' SPECIFIED comes first here, so an unassigned filter of this type is SPECIFIED, not ANY.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RenditionTypeFilter
        
        SPECIFIED
        
        ANY
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum TargetRoleFilter
        
        SPECIFIED
        
        ANY
    End Enum
    
    ''' <summary>
    ''' ConfigurationName must match the contract attribute of an endpoint in the application
    ''' configuration, so that a ChannelFactory or ClientBase proxy can find the binding and address
    ''' by name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", ConfigurationName:="VersionControl.VersionControlServicePort")>  _
    Public Interface VersionControlServicePort
        
        ''' <summary>
        ''' XmlSerializerFormat with SupportFaults makes WCF use XmlSerializer for both the message
        ''' bodies and the fault details. Action "" sends an empty SOAP action, and ReplyAction "*"
        ''' accepts a reply with any action. A fault whose detail is SerializableException reaches
        ''' the caller as FaultException(Of SerializableException). The known-type entry lets a
        ''' GroupingStrategy instance deserialize where a broader type is declared.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function getCurrent(ByVal request As getCurrentRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getCurrentResponse
        
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function checkin(ByVal request As checkinRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> checkinResponse
        
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function checkout(ByVal request As checkoutRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> checkoutResponse
        
        ''' <summary>
        ''' Unlike getCurrent, checkin, checkout, getCheckoutInfo and getVersionInfo, this operation
        ''' gives its return value no MessageParameter name. deleteVersion and deleteAllVersions
        ''' below do the same.
        ''' </summary>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function cancelCheckout(ByVal request As cancelCheckoutRequest) As cancelCheckoutResponse
        
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function getCheckoutInfo(ByVal request As getCheckoutInfoRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getCheckoutInfoResponse
        
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function getVersionInfo(ByVal request As getVersionInfoRequest) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> getVersionInfoResponse
        
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function deleteVersion(ByVal request As deleteVersionRequest) As deleteVersionResponse
        
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupingStrategy)),  _
         System.ServiceModel.FaultContractAttribute(GetType(SerializableException), Action:="", Name:="SerializableException", [Namespace]:="http://rt.fs.documentum.emc.com/"),  _
         System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
        Function deleteAllVersions(ByVal request As deleteAllVersionsRequest) As deleteAllVersionsResponse
    End Interface
    
End Namespace
