Option Strict Off
Option Explicit On

' The FNCEWS40 schema and message types that the connector uses and the generated files above lack, written from their uses.
Imports System.Xml.Serialization

Namespace FileNetMtomWs
    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingletonString
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As String
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingletonId
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As String
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingletonInteger32
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Integer
        <XmlIgnore()> Public Property ValueSpecified As Boolean
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingletonFloat64
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Double
        <XmlIgnore()> Public Property ValueSpecified As Boolean
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingletonDateTime
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Date
        <XmlIgnore()> Public Property ValueSpecified As Boolean
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingletonBoolean
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Boolean
        <XmlIgnore()> Public Property ValueSpecified As Boolean
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingletonBinary
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Byte()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingletonObject
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As ObjectEntryType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ListOfString
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As String()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ListOfId
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As String()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ListOfInteger32
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Integer()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ListOfFloat64
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Double()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ListOfDateTime
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Date()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ListOfBoolean
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Boolean()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ListOfBinary
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As Byte()()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ListOfObject
        Inherits ModifiablePropertyType
        <XmlElement("Value", Order:=0)> Public Property Value As DependentObjectType()
        <XmlAttribute()> Public Property listMode As ListOfObjectListMode
        <XmlIgnore()> Public Property listModeSpecified As Boolean
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class UnevaluatedCollection
        Inherits PropertyType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"), XmlInclude(GetType(InlineContent))>
    Public MustInherit Class ContentType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class InlineContent
        Inherits ContentType
        <XmlElement(Order:=0, DataType:="base64Binary")> Public Property Binary As Byte()
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class DependentObjectType
        Inherits ObjectValue
        <XmlAttribute()> Public Property dependentAction As DependentObjectTypeDependentAction
        <XmlIgnore()> Public Property dependentActionSpecified As Boolean
        <XmlAttribute()> Public Property newIndex As Integer
        <XmlIgnore()> Public Property newIndexSpecified As Boolean
        <XmlAttribute()> Public Property originalIndex As Integer
        <XmlIgnore()> Public Property originalIndexSpecified As Boolean
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ChangeResponseType
        Inherits ObjectValue
        <XmlAttribute()> Public Property id As String
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"), XmlInclude(GetType(SingleObjectResponse)), XmlInclude(GetType(ErrorStackResponse))>
    Public MustInherit Class ObjectResponseType
        <XmlAttribute()> Public Property id As String
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class SingleObjectResponse
        Inherits ObjectResponseType
        <XmlElement(Order:=0)> Public Property [Object] As ObjectValue
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ErrorStackResponse
        Inherits ObjectResponseType
        <XmlElement(Order:=0)> Public Property ErrorStack As ErrorStackType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class ErrorRecordType
        <XmlElement(Order:=0)> Public Property Source As String
        <XmlElement(Order:=1)> Public Property Description As String
    End Class

    ''' <summary>The detail of a SOAP fault the service sends: the error name and its records.</summary>
    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"), XmlRoot("ErrorStack", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class FaultStackType
        <XmlElement(Order:=0)> Public Property ErrorRecord As ErrorRecordType()
        <XmlAttribute()> Public Property ErrorName As ErrorNameType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class UpdateAction
        Inherits ActionType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class DeleteAction
        Inherits ActionType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class UnlockAction
        Inherits ActionType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class FreezeAction
        Inherits ActionType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class PromoteVersionAction
        Inherits ActionType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class DemoteVersionAction
        Inherits ActionType
    End Class

    <XmlType([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>
    Public Class TakeFederatedOwnershipAction
        Inherits ActionType
    End Class

    <System.ServiceModel.MessageContract(IsWrapped:=False)>
    Public Class ExecuteChangesRequest1
        <System.ServiceModel.MessageHeader([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> Public Localization As Localization
        <System.ServiceModel.MessageBodyMember(Name:="ExecuteChangesRequest", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0)> Public ExecuteChangesRequest As ExecuteChangesRequest
    End Class

    <System.ServiceModel.MessageContract(IsWrapped:=False)>
    Public Class ExecuteChangesResponse
        <System.ServiceModel.MessageBodyMember(Name:="ExecuteChangesResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0), XmlArrayItem("ChangeResponse", IsNullable:=False)> Public ExecuteChangesResponse1 As ChangeResponseType()
    End Class

    <System.ServiceModel.MessageContract(IsWrapped:=False)>
    Public Class ExecuteSearchRequest
        <System.ServiceModel.MessageHeader([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> Public Localization As Localization
        <System.ServiceModel.MessageBodyMember(Name:="ExecuteSearchRequest", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0)> Public ExecuteSearchRequest1 As SearchRequestType
    End Class

    <System.ServiceModel.MessageContract(IsWrapped:=False)>
    Public Class ExecuteSearchResponse
        <System.ServiceModel.MessageBodyMember(Name:="ExecuteSearchResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0)> Public ExecuteSearchResponse1 As ObjectSetType
    End Class

    <System.ServiceModel.MessageContract(IsWrapped:=False)>
    Public Class GetSearchMetadataRequest1
        <System.ServiceModel.MessageHeader([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> Public Localization As Localization
        <System.ServiceModel.MessageBodyMember(Name:="GetSearchMetadataRequest", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0)> Public GetSearchMetadataRequest As GetSearchMetadataRequest
    End Class

    <System.ServiceModel.MessageContract(IsWrapped:=False)>
    Public Class GetSearchMetadataResponse1
        <System.ServiceModel.MessageBodyMember(Name:="GetSearchMetadataResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0)> Public GetSearchMetadataResponse As GetSearchMetadataResponse
    End Class

End Namespace
