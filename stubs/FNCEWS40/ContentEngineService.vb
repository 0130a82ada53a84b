' Stand-in for the FileNet content engine web service FNCEWS40: the operations 057's connector calls, over object stores kept in a folder.
Imports System.Globalization
Imports System.IO
Imports System.ServiceModel
Imports System.Text.RegularExpressions
Imports Galtarix.FileNet.Connector.FileNetMtomWs

''' <summary>
''' Keeps users, object stores, classes, folders, documents and their filing in ContentEngine.xml
''' of the store folder and each document's content under Content\&lt;document id&gt;. A request
''' that changes anything is applied whole or not at all.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single, IncludeExceptionDetailInFaults:=True)>
Public Class ContentEngineService
    Implements FNCEWS40PortType

    Public Const StateFile As String = "ContentEngine.xml"
    Private Const WsseNamespace As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"
    Private Const Containment As String = "DynamicReferentialContainmentRelationship"
    Private ReadOnly _folder As String

    Public Sub New(ByVal storeFolder As String)
        _folder = storeFolder
    End Sub

#Region "Operations"

    Public Function GetObjects(ByVal request As GetObjectsRequest) As GetObjectsResponse Implements FNCEWS40PortType.GetObjects
        Dim state As XDocument = OpenState()
        Return New GetObjectsResponse(request.GetObjectsRequest1.Where(Function(r) r IsNot Nothing).Select(Function(r) GetObject(state, r)).ToArray())
    End Function

    Public Function ExecuteChanges(ByVal request As ExecuteChangesRequest1) As ExecuteChangesResponse Implements FNCEWS40PortType.ExecuteChanges
        Dim state As XDocument = OpenState()
        Dim created As New Dictionary(Of String, XElement)
        Dim responses As New List(Of ChangeResponseType)
        Dim newContent As New List(Of KeyValuePair(Of String, Byte()))
        Dim removedContent As New List(Of String)
        For Each change As ChangeRequestType In request.ExecuteChangesRequest.ChangeRequest.Where(Function(c) c IsNot Nothing)
            Dim store As XElement = FindStore(state, change.TargetSpecification.objectStore)
            If store Is Nothing Then Throw Fault(ErrorNameType.OBJECT_NOT_FOUND, "The object store " & change.TargetSpecification.objectStore & " was not found.")
            Dim target As XElement = Nothing
            For Each action As ActionType In change.Action.Where(Function(a) a IsNot Nothing)
                If TypeOf action Is CreateAction Then
                    target = Create(store, change, CType(action, CreateAction), created, newContent)
                ElseIf TypeOf action Is CheckinAction Then
                    ' Check-in here only sets VersionStatus to Released on the object just
                    ' created, whatever the action asks, whereas the real check-in can also make a
                    ' minor version.
                    target.SetAttributeValue("VersionStatus", "Released")
                ElseIf TypeOf action Is DeleteAction Then
                    Delete(store, change.TargetSpecification, removedContent)
                Else
                    ' Only create, check-in and delete are carried out; an update or any other
                    ' action faults with NOT_SUPPORTED, whereas the real service performs it.
                    Throw Fault(ErrorNameType.NOT_SUPPORTED, "The action " & action.GetType().Name & " is not supported.")
                End If
            Next
            If target IsNot Nothing Then
                created(change.id) = target
                responses.Add(New ChangeResponseType With {.id = change.id, .classId = target.@Class, .objectId = target.@Id, .objectStore = store.@Id})
            End If
        Next
        For Each content In newContent
            Directory.CreateDirectory(Path.GetDirectoryName(content.Key))
            File.WriteAllBytes(content.Key, content.Value)
        Next
        state.Save(Path.Combine(_folder, StateFile))
        For Each folder As String In removedContent.Where(Function(f) Directory.Exists(f))
            Directory.Delete(folder, True)
        Next
        Return New ExecuteChangesResponse With {.ExecuteChangesResponse1 = If(request.ExecuteChangesRequest.refresh, responses.ToArray(), New ChangeResponseType() {})}
    End Function

    Public Function ExecuteSearch(ByVal request As ExecuteSearchRequest) As ExecuteSearchResponse Implements FNCEWS40PortType.ExecuteSearch
        Dim state As XDocument = OpenState()
        Dim search As RepositorySearch = TryCast(request.ExecuteSearchRequest1, RepositorySearch)
        Dim scope As ObjectStoreScope = If(search Is Nothing, Nothing, TryCast(search.SearchScope, ObjectStoreScope))
        Dim store As XElement = If(scope Is Nothing, Nothing, FindStore(state, scope.objectStore))
        ' Only a RepositorySearch scoped to one ObjectStoreScope is answered, whereas the real
        ' service also searches merged scopes across several object stores.
        If store Is Nothing Then Throw Fault(ErrorNameType.INVALID_REQUEST, "Only repository searches in one object store are supported.")
        Return New ExecuteSearchResponse With {.ExecuteSearchResponse1 = New ObjectSetType With {.[Object] = RunSearch(store, search.SearchSQL).ToArray()}}
    End Function

    Public Function GetSearchMetadata(ByVal request As GetSearchMetadataRequest1) As GetSearchMetadataResponse1 Implements FNCEWS40PortType.GetSearchMetadata
        ' GetSearchMetadata and GetContent always fault in this stub, whereas the real service
        ' answers both. Content sent with ExecuteChanges can only be seen as files under the
        ' Content folder.
        Throw Fault(ErrorNameType.NOT_SUPPORTED, "GetSearchMetadata is not supported.")
    End Function

    Public Function GetContent(ByVal request As GetContentRequest1) As GetContentResponse Implements FNCEWS40PortType.GetContent
        Throw Fault(ErrorNameType.NOT_SUPPORTED, "GetContent is not supported.")
    End Function

#End Region

#Region "State and login"

    ' Loads the state and checks the WS-Security user name token of the request against its users.
    Private Function OpenState() As XDocument
        ' Users and passwords come from the User elements of ContentEngine.xml, reloaded on every
        ' call, whereas the real content engine takes its users from a directory service.
        Dim state As XDocument = XDocument.Load(Path.Combine(_folder, StateFile))
        Dim user As String = Nothing, password As String = Nothing
        Dim headers = OperationContext.Current.IncomingMessageHeaders
        Dim index As Integer = headers.FindHeader("Security", WsseNamespace)
        If index >= 0 Then
            Dim header As XElement = XElement.Load(headers.GetReaderAtHeader(index))
            user = header.Descendants(XName.Get("Username", WsseNamespace)).Select(Function(e) e.Value).FirstOrDefault()
            password = header.Descendants(XName.Get("Password", WsseNamespace)).Select(Function(e) e.Value).FirstOrDefault()
        End If
        If Not state.Root.Elements("User").Any(Function(u) u.@Name = user AndAlso u.@Password = password) Then
            Throw Fault(ErrorNameType.AUTHENTICATION_FAILURE, "The user name or password is not valid.")
        End If
        Return state
    End Function

    Private Shared Function Fault(ByVal name As ErrorNameType, ByVal message As String) As FaultException(Of FaultStackType)
        Dim detail As New FaultStackType With {.ErrorName = name, .ErrorRecord = {New ErrorRecordType With {.Source = "FNCEWS40", .Description = message}}}
        Return New FaultException(Of FaultStackType)(detail, New FaultReason(message), New FaultCode("Sender"))
    End Function

    Private Shared Function FindStore(ByVal state As XDocument, ByVal key As String) As XElement
        Return state.Root.Elements("ObjectStore").FirstOrDefault(Function(s) {s.@Id, s.@SymbolicName, s.@DisplayName}.Any(Function(n) String.Equals(n, key, StringComparison.OrdinalIgnoreCase)))
    End Function

    ' A folder by id or by path ("\" is the root folder, "\A\B\" a sub-folder).
    Private Shared Function FindFolder(ByVal store As XElement, ByVal key As String) As XElement
        If key Is Nothing Then Return Nothing
        If Not key.StartsWith("\") Then Return store.Elements("Folder").FirstOrDefault(Function(f) String.Equals(f.@Id, key, StringComparison.OrdinalIgnoreCase))
        Dim folder As XElement = store.Elements("Folder").FirstOrDefault(Function(f) f.@Parent Is Nothing)
        For Each name As String In key.Split({"\"c}, StringSplitOptions.RemoveEmptyEntries)
            If folder Is Nothing Then Exit For
            Dim parentId As String = folder.@Id
            folder = store.Elements("Folder").FirstOrDefault(Function(f) f.@Parent = parentId AndAlso String.Equals(f.@FolderName, name, StringComparison.OrdinalIgnoreCase))
        Next
        Return folder
    End Function

    ' The property definitions of a class and the classes above it.
    Private Shared Function PropertyDefinitionsOf(ByVal cls As XElement) As IEnumerable(Of XElement)
        Return cls.AncestorsAndSelf("Class").Reverse().SelectMany(Function(c) c.Elements("Property"))
    End Function

#End Region

#Region "GetObjects"

    Private Function GetObject(ByVal state As XDocument, ByVal request As ObjectRequestType) As ObjectResponseType
        Dim wanted As HashSet(Of String) = Nothing
        If request.PropertyFilter IsNot Nothing AndAlso request.PropertyFilter.IncludeProperties IsNot Nothing Then
            wanted = New HashSet(Of String)(request.PropertyFilter.IncludeProperties.SelectMany(Function(f) f.Value.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)))
        End If
        Dim spec As ObjectReference = request.SourceSpecification
        Dim value As ObjectValue = Nothing
        Dim errorName As ErrorNameType = ErrorNameType.OBJECT_NOT_FOUND
        Select Case spec.classId
            Case "Domain"
                value = New ObjectValue With {.classId = "Domain", .[Property] = {New EnumOfObject With {.propertyId = "ObjectStores",
                    .Value = state.Root.Elements("ObjectStore").Select(Function(s) StoreValue(s, wanted)).ToArray()}}}
            Case "ObjectStore"
                Dim store As XElement = FindStore(state, spec.objectId)
                If store IsNot Nothing Then value = StoreValue(store, wanted)
            Case "DocumentClassDefinition", "SubscribableClassDefinition", "ReplicableClassDefinition"
                Dim store As XElement = FindStore(state, spec.objectStore)
                Dim cls As XElement = store?.Descendants("Class").FirstOrDefault(Function(c) c.@SymbolicName = spec.objectId)
                If cls Is Nothing Then errorName = ErrorNameType.BAD_CLASSID Else value = ClassValue(cls, wanted)
            ' Beyond the domain, object stores and class definitions, only folders are found, by
            ' id or path. A document or any other object gives OBJECT_NOT_FOUND, whereas the real
            ' service returns it.
            Case Else
                Dim store As XElement = FindStore(state, spec.objectStore)
                Dim path As String = If(TryCast(spec, ObjectSpecification)?.path, spec.objectId)
                Dim folder As XElement = If(store Is Nothing, Nothing, FindFolder(store, path))
                If folder IsNot Nothing AndAlso spec.classId = "Folder" Then value = FolderValue(store, folder, wanted)
        End Select
        If value Is Nothing Then
            Return New ErrorStackResponse With {.id = request.id, .ErrorStack = New ErrorStackType With {.ErrorName = errorName,
                .ErrorRecord = {New ErrorRecordType With {.Source = "FNCEWS40", .Description = spec.classId & " " & spec.objectId & " was not found."}}}}
        End If
        Return New SingleObjectResponse With {.id = request.id, .[Object] = value}
    End Function

    Private Shared Function Wants(ByVal wanted As HashSet(Of String), ByVal name As String) As Boolean
        Return wanted Is Nothing OrElse wanted.Contains(name)
    End Function

    Private Shared Function Properties(ByVal wanted As HashSet(Of String), ByVal ParamArray props As PropertyType()) As PropertyType()
        Return props.Where(Function(p) Wants(wanted, p.propertyId)).ToArray()
    End Function

    Private Shared Function Text(ByVal name As String, ByVal value As String) As SingletonString
        Return New SingletonString With {.propertyId = name, .Value = value}
    End Function

    Private Shared Function Flag(ByVal name As String, ByVal value As Boolean) As SingletonBoolean
        Return New SingletonBoolean With {.propertyId = name, .Value = value, .ValueSpecified = True}
    End Function

    Private Shared Function Number(ByVal name As String, ByVal value As Integer) As SingletonInteger32
        Return New SingletonInteger32 With {.propertyId = name, .Value = value, .ValueSpecified = True}
    End Function

    Private Shared Function ClassDefinitionId(ByVal cls As XElement) As String
        Return If(cls.@Kind = "Folder", "SubscribableClassDefinition", "DocumentClassDefinition")
    End Function

    Private Shared Function StoreValue(ByVal store As XElement, ByVal wanted As HashSet(Of String)) As ObjectValue
        Dim roots As New EnumOfObject With {.propertyId = "RootClassDefinitions", .Value = store.Elements("Class").Select(Function(c) New ObjectValue With {
            .classId = ClassDefinitionId(c), .objectId = c.@SymbolicName, .[Property] = {Text("SymbolicName", c.@SymbolicName), Text("DisplayName", c.@DisplayName)}}).ToArray()}
        Return New ObjectValue With {.classId = "ObjectStore", .objectId = store.@Id, .accessAllowed = 998903, .accessAllowedSpecified = True,
            .[Property] = Properties(wanted, Text("SymbolicName", store.@SymbolicName), Text("DisplayName", store.@DisplayName), roots)}
    End Function

    Private Shared Function ClassValue(ByVal cls As XElement, ByVal wanted As HashSet(Of String)) As ObjectValue
        Dim subclasses As ObjectValue() = cls.Elements("Class").Select(Function(c) ClassValue(c, wanted)).ToArray()
        ' Every property definition reports IsSystemOwned and IsHidden as false and Settability as
        ' 0 whatever it is, whereas the real service gives each definition's own values.
        Dim definitions As New ListOfObject With {.propertyId = "PropertyDefinitions", .Value = PropertyDefinitionsOf(cls).Select(Function(p) New DependentObjectType With {
            .classId = "PropertyDefinition", .[Property] = {Text("SymbolicName", p.@SymbolicName), Text("DisplayName", p.@DisplayName),
                Number("DataType", CInt(p.@DataType)), Number("Cardinality", If(p.@MultiValue = "true", 2, 0)), Flag("IsValueRequired", p.@Required = "true"),
                Flag("IsSystemOwned", False), Flag("IsHidden", False), Number("Settability", 0)}}).ToArray()}
        Return New ObjectValue With {.classId = ClassDefinitionId(cls), .objectId = cls.@SymbolicName, .[Property] = Properties(wanted,
            Text("SymbolicName", cls.@SymbolicName), Text("DisplayName", cls.@DisplayName), Flag("IsHidden", False), Flag("AllowsInstances", cls.@AllowsInstances = "true"),
            New EnumOfObject With {.propertyId = "ImmediateSubclassDefinitions", .Value = If(subclasses.Length = 0, Nothing, subclasses)}, definitions)}
    End Function

    Private Shared Function FolderValue(ByVal store As XElement, ByVal folder As XElement, ByVal wanted As HashSet(Of String)) As ObjectValue
        Dim folderId As String = folder.@Id
        Dim subFolders As ObjectValue() = store.Elements("Folder").Where(Function(f) f.@Parent = folderId).Select(Function(f) New ObjectValue With {
            .classId = f.@Class, .objectId = f.@Id, .[Property] = {Text("Name", f.@FolderName), Text("FolderName", f.@FolderName)}}).ToArray()
        Dim documents As ObjectValue() = store.Elements("Containment").Where(Function(c) c.@Tail = folderId).
            Select(Function(c) store.Elements("Document").First(Function(d) d.@Id = c.@Head)).Select(Function(d) New ObjectValue With {
            .classId = d.@Class, .objectId = d.@Id, .[Property] = {Text("DocumentTitle", ValueOf(d, "DocumentTitle")),
                New ListOfObject With {.propertyId = "ContentElements", .Value = d.Elements("Content").Select(Function(c) New DependentObjectType With {
                    .classId = "ContentTransfer", .[Property] = {Text("RetrievalName", c.@RetrievalName)}}).ToArray()}}}).ToArray()
        Dim props As New List(Of PropertyType) From {Text("FolderName", folder.@FolderName), Text("Name", folder.@FolderName),
            New EnumOfObject With {.propertyId = "SubFolders", .Value = If(subFolders.Length = 0, Nothing, subFolders)},
            New EnumOfObject With {.propertyId = "ContainedDocuments", .Value = If(documents.Length = 0, Nothing, documents)}}
        props.AddRange(folder.Elements("Value").Select(Function(v) Text(v.@Name, v.Elements("Item").Select(Function(i) i.Value).FirstOrDefault())))
        Return New ObjectValue With {.classId = folder.@Class, .objectId = folderId, .[Property] = props.Where(Function(p) Wants(wanted, p.propertyId)).ToArray()}
    End Function

    Private Shared Function ValueOf(ByVal element As XElement, ByVal name As String) As String
        Return element.Elements("Value").Where(Function(v) v.@Name = name).SelectMany(Function(v) v.Elements("Item")).Select(Function(i) i.Value).FirstOrDefault()
    End Function

#End Region

#Region "ExecuteChanges"

    Private Function Create(ByVal store As XElement, ByVal change As ChangeRequestType, ByVal action As CreateAction, ByVal created As Dictionary(Of String, XElement),
                            ByVal newContent As List(Of KeyValuePair(Of String, Byte()))) As XElement
        Dim props As List(Of ModifiablePropertyType) = If(change.ActionProperties, {}).Where(Function(p) p IsNot Nothing).ToList()
        If action.classId = Containment Then Return FileDocument(store, action, props, created)

        Dim cls As XElement = store.Descendants("Class").FirstOrDefault(Function(c) c.@SymbolicName = action.classId)
        If cls Is Nothing OrElse cls.@AllowsInstances <> "true" Then Throw Fault(ErrorNameType.BAD_CLASSID, "The class " & action.classId & " was not found.")
        Dim isFolder As Boolean = cls.@Kind = "Folder"
        Dim element As New XElement(If(isFolder, "Folder", "Document"), New XAttribute("Id", "{" & Guid.NewGuid().ToString().ToUpperInvariant() & "}"), New XAttribute("Class", action.classId))
        Dim definitions As List(Of XElement) = PropertyDefinitionsOf(cls).ToList()
        For Each prop As ModifiablePropertyType In props
            Select Case prop.propertyId
                Case "Parent"
                    Dim parent As XElement = FindFolder(store, CType(CType(prop, SingletonObject).Value, ObjectReference).objectId)
                    If parent Is Nothing Then Throw Fault(ErrorNameType.OBJECT_NOT_FOUND, "The parent folder was not found.")
                    element.SetAttributeValue("Parent", parent.@Id)
                Case "ContentElements"
                    For Each part As DependentObjectType In If(CType(prop, ListOfObject).Value, {}).Where(Function(p) p IsNot Nothing)
                        Dim retrievalName As String = part.[Property].OfType(Of SingletonString)().Where(Function(p) p.propertyId = "RetrievalName").Select(Function(p) p.Value).FirstOrDefault()
                        Dim contentType As String = part.[Property].OfType(Of SingletonString)().Where(Function(p) p.propertyId = "ContentType").Select(Function(p) p.Value).FirstOrDefault()
                        Dim content As ContentData = part.[Property].OfType(Of ContentData)().FirstOrDefault()
                        If String.IsNullOrEmpty(retrievalName) OrElse retrievalName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
                            Throw Fault(ErrorNameType.BAD_VALUE, "The value of RetrievalName is not valid.")
                        End If
                        Dim file As String = Path.Combine(_folder, "Content", element.@Id, element.Elements("Content").Count() & "_" & retrievalName)
                        newContent.Add(New KeyValuePair(Of String, Byte())(file, CType(content.Value, InlineContent).Binary))
                        element.Add(New XElement("Content", New XAttribute("RetrievalName", retrievalName), New XAttribute("ContentType", If(contentType, "")), New XAttribute("File", file)))
                    Next
                Case "CompoundDocumentState"
                Case Else
                    Dim definition As XElement = definitions.FirstOrDefault(Function(d) d.@SymbolicName = prop.propertyId)
                    If definition Is Nothing Then Throw Fault(ErrorNameType.BAD_PROPERTYID, "The property " & prop.propertyId & " is not defined for the class " & action.classId & ".")
                    Dim values As List(Of String) = ValuesOf(prop, CInt(definition.@DataType))
                    If isFolder AndAlso prop.propertyId = "FolderName" Then
                        If values.Count = 0 OrElse values(0).Trim() = "" OrElse values(0).IndexOfAny("\/:*?""<>|".ToCharArray()) >= 0 Then
                            Throw Fault(ErrorNameType.BAD_VALUE, "The value for property FolderName is not a valid folder name.")
                        End If
                        element.SetAttributeValue("FolderName", values(0))
                    Else
                        element.Add(New XElement("Value", New XAttribute("Name", prop.propertyId), values.Select(Function(v) New XElement("Item", v))))
                    End If
            End Select
        Next
        For Each definition As XElement In definitions.Where(Function(d) d.@Required = "true")
            Dim name As String = definition.@SymbolicName
            If element.Attribute(name) Is Nothing AndAlso Not element.Elements("Value").Any(Function(v) v.@Name = name) Then
                Throw Fault(ErrorNameType.REQUIRED_VALUE_ABSENT, "The required property " & name & " has no value.")
            End If
        Next
        If isFolder Then
            If element.@Parent Is Nothing Then Throw Fault(ErrorNameType.REQUIRED_VALUE_ABSENT, "The required property Parent has no value.")
            If store.Elements("Folder").Any(Function(f) f.@Parent = element.@Parent AndAlso String.Equals(f.@FolderName, element.@FolderName, StringComparison.OrdinalIgnoreCase)) Then
                Throw Fault(ErrorNameType.NOT_UNIQUE, "A folder named " & element.@FolderName & " already exists.")
            End If
        End If
        store.Add(element)
        Return element
    End Function

    ' Files a document (Head) in a folder (Tail) under a containment name unique in that folder.
    Private Function FileDocument(ByVal store As XElement, ByVal action As CreateAction, ByVal props As List(Of ModifiablePropertyType), ByVal created As Dictionary(Of String, XElement)) As XElement
        Dim head As ObjectReference = CType(CType(props.First(Function(p) p.propertyId = "Head"), SingletonObject).Value, ObjectReference)
        Dim tail As ObjectReference = CType(CType(props.First(Function(p) p.propertyId = "Tail"), SingletonObject).Value, ObjectReference)
        Dim name As String = props.OfType(Of SingletonString)().Where(Function(p) p.propertyId = "ContainmentName").Select(Function(p) p.Value).FirstOrDefault()
        Dim batchRef As String = TryCast(head, ObjectSpecification)?.batchRef
        Dim document As XElement = If(batchRef IsNot Nothing AndAlso created.ContainsKey(batchRef), created(batchRef), store.Elements("Document").FirstOrDefault(Function(d) d.@Id = head.objectId))
        If document Is Nothing Then Throw Fault(ErrorNameType.OBJECT_NOT_FOUND, "The document to file was not found.")
        Dim folder As XElement = FindFolder(store, tail.objectId)
        If folder Is Nothing Then Throw Fault(ErrorNameType.OBJECT_NOT_FOUND, "The folder " & tail.objectId & " was not found.")
        If String.IsNullOrEmpty(name) OrElse name.IndexOfAny("\/:*?""<>|".ToCharArray()) >= 0 Then Throw Fault(ErrorNameType.BAD_VALUE, "The value for property ContainmentName is not valid.")
        Dim folderId As String = folder.@Id
        Dim taken = Function(n As String) store.Elements("Containment").Any(Function(c) c.@Tail = folderId AndAlso String.Equals(c.@Name, n, StringComparison.OrdinalIgnoreCase))
        If taken(name) Then
            If Not action.autoUniqueContainmentName Then Throw Fault(ErrorNameType.NOT_UNIQUE, "The containment name " & name & " is taken.")
            Dim n As Integer = 2
            Do While taken(name & "(" & n & ")")
                n += 1
            Loop
            name = name & "(" & n & ")"
        End If
        Dim element As New XElement("Containment", New XAttribute("Id", "{" & Guid.NewGuid().ToString().ToUpperInvariant() & "}"), New XAttribute("Class", Containment),
            New XAttribute("Head", document.@Id), New XAttribute("Tail", folderId), New XAttribute("Name", name))
        store.Add(element)
        Return element
    End Function

    Private Sub Delete(ByVal store As XElement, ByVal target As ObjectReference, ByVal removedContent As List(Of String))
        Dim element As XElement = store.Elements().FirstOrDefault(Function(e) (e.Name = "Document" OrElse e.Name = "Folder") AndAlso String.Equals(e.@Id, target.objectId, StringComparison.OrdinalIgnoreCase))
        If element Is Nothing Then Throw Fault(ErrorNameType.OBJECT_NOT_FOUND, "The object " & target.objectId & " was not found.")
        Dim id As String = element.@Id
        If element.Name = "Folder" AndAlso store.Elements().Any(Function(e) e.@Parent = id OrElse e.@Tail = id) Then
            Throw Fault(ErrorNameType.INVALID_REQUEST, "The folder is not empty.")
        End If
        store.Elements("Containment").Where(Function(c) c.@Head = id).Remove()
        element.Remove()
        removedContent.Add(Path.Combine(_folder, "Content", id))
    End Sub

    ' The values of a property as text, after checking that its type fits the definition's data type.
    Private Shared Function ValuesOf(ByVal prop As ModifiablePropertyType, ByVal dataType As Integer) As List(Of String)
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Dim values As IEnumerable(Of String)
        Dim sentType As Integer
        Select Case True
            Case TypeOf prop Is SingletonString : sentType = 8 : values = {CType(prop, SingletonString).Value}
            Case TypeOf prop Is SingletonId : sentType = 5 : values = {CType(prop, SingletonId).Value}
            Case TypeOf prop Is SingletonInteger32 : sentType = 6 : values = {CType(prop, SingletonInteger32).Value.ToString(inv)}
            Case TypeOf prop Is SingletonFloat64 : sentType = 4 : values = {CType(prop, SingletonFloat64).Value.ToString("R", inv)}
            Case TypeOf prop Is SingletonDateTime : sentType = 3 : values = {CType(prop, SingletonDateTime).Value.ToString("o", inv)}
            Case TypeOf prop Is SingletonBoolean : sentType = 2 : values = {CType(prop, SingletonBoolean).Value.ToString()}
            Case TypeOf prop Is ListOfString : sentType = 8 : values = CType(prop, ListOfString).Value
            Case TypeOf prop Is ListOfId : sentType = 5 : values = CType(prop, ListOfId).Value
            Case TypeOf prop Is ListOfInteger32 : sentType = 6 : values = CType(prop, ListOfInteger32).Value.Select(Function(v) v.ToString(inv))
            Case TypeOf prop Is ListOfFloat64 : sentType = 4 : values = CType(prop, ListOfFloat64).Value.Select(Function(v) v.ToString("R", inv))
            Case TypeOf prop Is ListOfDateTime : sentType = 3 : values = CType(prop, ListOfDateTime).Value.Select(Function(v) v.ToString("o", inv))
            Case TypeOf prop Is ListOfBoolean : sentType = 2 : values = CType(prop, ListOfBoolean).Value.Select(Function(v) v.ToString())
            Case Else : sentType = 0 : values = {}
        End Select
        If sentType <> dataType Then Throw Fault(ErrorNameType.BAD_VALUE, "The value for property " & prop.propertyId & " has the wrong data type.")
        Return If(values, {}).Where(Function(v) v IsNot Nothing).ToList()
    End Function

#End Region

#Region "ExecuteSearch"

    ''' <summary>
    ''' Evaluates the CE SQL statements the connector sends: the containments (or their heads) of
    ''' documents whose properties equal the given values in a folder, or documents filed nowhere.
    ''' </summary>
    Private Shared Function RunSearch(ByVal store As XElement, ByVal sql As String) As List(Of ObjectValue)
        ' The CE SQL is read with regular expressions. Only [Name] = literal tests, all taken as
        ' if joined by AND, one folder Id test and a NOT EXISTS test have any effect. OR, other
        ' operators, TOP and ORDER BY are ignored, whereas the real service evaluates the full
        ' statement.
        Dim folderMatch As Match = Regex.Match(sql, "FROM\s+\[Folder\]\s+WHERE\s+\[Id\]\s*=\s*'([^']*)'", RegexOptions.IgnoreCase)
        Dim rest As String = If(folderMatch.Success, sql.Remove(folderMatch.Index, folderMatch.Length), sql)
        Dim conditions = Regex.Matches(rest, "\[(\w+)\]\s*=\s*('(?:[^']|'')*'|[^\s)]+)").Cast(Of Match)().
            Where(Function(m) Not {"Head", "Tail", "This", "Id"}.Contains(m.Groups(1).Value)).ToList()
        Dim documents As List(Of XElement) = store.Elements("Document").Where(Function(d) conditions.All(Function(c) Equal(d, c.Groups(1).Value, c.Groups(2).Value))).ToList()
        If Regex.IsMatch(rest, "NOT\s*\(\s*EXISTS", RegexOptions.IgnoreCase) Then
            documents = documents.Where(Function(d) Not store.Elements("Containment").Any(Function(c) c.@Head = d.@Id)).ToList()
        End If
        Dim main As Match = Regex.Match(sql, "^\s*SELECT\s+(.*?)\s+FROM\s+\[(\w+)\]", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If main.Groups(2).Value = "Document" Then
            Return documents.Select(Function(d) New ObjectValue With {.classId = d.@Class, .objectId = d.@Id, .[Property] = {New SingletonId With {.propertyId = "Id", .Value = d.@Id}}}).ToList()
        End If
        Dim ids As New HashSet(Of String)(documents.Select(Function(d) d.@Id))
        Dim filed = store.Elements("Containment").Where(Function(c) ids.Contains(c.@Head) AndAlso (Not folderMatch.Success OrElse String.Equals(c.@Tail, folderMatch.Groups(1).Value, StringComparison.OrdinalIgnoreCase)))
        If main.Groups(1).Value.Contains("[Head]") Then
            Return filed.Select(Function(c) New ObjectValue With {.classId = Containment, .objectId = c.@Id, .[Property] = {New SingletonObject With {.propertyId = "Head",
                .Value = New ObjectReference With {.classId = documents.First(Function(d) d.@Id = c.@Head).@Class, .objectId = c.@Head, .objectStore = store.@Id}}}}).ToList()
        End If
        Return filed.Select(Function(c) New ObjectValue With {.classId = Containment, .objectId = c.@Id, .[Property] = {New SingletonId With {.propertyId = "Id", .Value = c.@Id}}}).ToList()
    End Function

    ' Compares a stored property with a literal: quoted text ignoring case, else as a number, a Boolean or text.
    Private Shared Function Equal(ByVal document As XElement, ByVal name As String, ByVal literal As String) As Boolean
        Dim items As IEnumerable(Of String) = document.Elements("Value").Where(Function(v) v.@Name = name).SelectMany(Function(v) v.Elements("Item")).Select(Function(i) i.Value)
        If literal.StartsWith("'") Then
            Dim text As String = literal.Substring(1, literal.Length - 2).Replace("''", "'")
            Return items.Any(Function(i) String.Equals(i, text, StringComparison.OrdinalIgnoreCase))
        End If
        Dim number As Double
        If Double.TryParse(literal, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
            Return items.Any(Function(i) Double.TryParse(i, NumberStyles.Float, CultureInfo.InvariantCulture, Nothing) AndAlso Double.Parse(i, CultureInfo.InvariantCulture) = number)
        End If
        Return items.Any(Function(i) String.Equals(i, literal, StringComparison.OrdinalIgnoreCase))
    End Function

#End Region

End Class
