Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Galtarix.Documentum.Connector.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cannot convert parameter to specified type..
        '''</summary>
        Friend ReadOnly Property ERR_CANNOTCONVERTTYPE() As String
            Get
                Return ResourceManager.GetString("ERR_CANNOTCONVERTTYPE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cannot create a folder because object already exists..
        '''</summary>
        Friend ReadOnly Property ERR_CANNOTCREATEFOLDER() As String
            Get
                Return ResourceManager.GetString("ERR_CANNOTCREATEFOLDER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cannot check out file..
        '''</summary>
        Friend ReadOnly Property ERR_CHECKOUT() As String
            Get
                Return ResourceManager.GetString("ERR_CHECKOUT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not list users of group {0}..
        '''</summary>
        Friend ReadOnly Property ERR_COULDNOTLISTUSERS() As String
            Get
                Return ResourceManager.GetString("ERR_COULDNOTLISTUSERS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create document failed..
        '''</summary>
        Friend ReadOnly Property ERR_CREATEDOCFAILED() As String
            Get
                Return ResourceManager.GetString("ERR_CREATEDOCFAILED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Creating folder failed..
        '''</summary>
        Friend ReadOnly Property ERR_CREATEFOLDER_FAILED() As String
            Get
                Return ResourceManager.GetString("ERR_CREATEFOLDER_FAILED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Failed to access the document..
        '''</summary>
        Friend ReadOnly Property ERR_FAILEDTOACCESS_DCMT() As String
            Get
                Return ResourceManager.GetString("ERR_FAILEDTOACCESS_DCMT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Folder subpath does not exist. &lt;Path not found&gt;.
        '''</summary>
        Friend ReadOnly Property ERR_FOLDERMISSING() As String
            Get
                Return ResourceManager.GetString("ERR_FOLDERMISSING", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Invalid DateTime format &apos;{0}&apos;. Use &apos;{1}&apos; format instead..
        '''</summary>
        Friend ReadOnly Property ERR_INVALID_DATETIMEFORMAT() As String
            Get
                Return ResourceManager.GetString("ERR_INVALID_DATETIMEFORMAT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No cabinet found in Documentum repository with provided cabinet name..
        '''</summary>
        Friend ReadOnly Property ERR_NOTFOUNDCABINET() As String
            Get
                Return ResourceManager.GetString("ERR_NOTFOUNDCABINET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Documentum Repository  Name not found..
        '''</summary>
        Friend ReadOnly Property ERR_NOTFOUNDDOCBASE() As String
            Get
                Return ResourceManager.GetString("ERR_NOTFOUNDDOCBASE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Document Name not found..
        '''</summary>
        Friend ReadOnly Property ERR_NOTFOUNDFOLDERNAME() As String
            Get
                Return ResourceManager.GetString("ERR_NOTFOUNDFOLDERNAME", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Object ID not found..
        '''</summary>
        Friend ReadOnly Property ERR_NOTFOUNDOBJECTID() As String
            Get
                Return ResourceManager.GetString("ERR_NOTFOUNDOBJECTID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No policy found in Documentum repository with provided policy name..
        '''</summary>
        Friend ReadOnly Property ERR_NOTFOUNDPOLICY() As String
            Get
                Return ResourceManager.GetString("ERR_NOTFOUNDPOLICY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Object does not exist..
        '''</summary>
        Friend ReadOnly Property ERR_OBJECTDOESNOTEXIST() As String
            Get
                Return ResourceManager.GetString("ERR_OBJECTDOESNOTEXIST", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error Updating Document Into Documentum..
        '''</summary>
        Friend ReadOnly Property ERR_UPDATEDOCUMENTFAILED() As String
            Get
                Return ResourceManager.GetString("ERR_UPDATEDOCUMENTFAILED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to User is not a member of Inbox or Submit Document group. &lt;User not authorized&gt;.
        '''</summary>
        Friend ReadOnly Property ERR_USERNOTAUTHORIZED() As String
            Get
                Return ResourceManager.GetString("ERR_USERNOTAUTHORIZED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No workflow found in Documentum repository with provided workflow name..
        '''</summary>
        Friend ReadOnly Property ERR_WORKFLOWDOESNOTEXIST() As String
            Get
                Return ResourceManager.GetString("ERR_WORKFLOWDOESNOTEXIST", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
