Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ACXMLAIS.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property str2010() As String
            Get
                Return ResourceManager.GetString("str2010", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str2011() As String
            Get
                Return ResourceManager.GetString("str2011", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9001() As String
            Get
                Return ResourceManager.GetString("str9001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9002() As String
            Get
                Return ResourceManager.GetString("str9002", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9003() As String
            Get
                Return ResourceManager.GetString("str9003", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9004() As String
            Get
                Return ResourceManager.GetString("str9004", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9009() As String
            Get
                Return ResourceManager.GetString("str9009", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9010() As String
            Get
                Return ResourceManager.GetString("str9010", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9011() As String
            Get
                Return ResourceManager.GetString("str9011", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9012() As String
            Get
                Return ResourceManager.GetString("str9012", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9013() As String
            Get
                Return ResourceManager.GetString("str9013", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9014() As String
            Get
                Return ResourceManager.GetString("str9014", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9016() As String
            Get
                Return ResourceManager.GetString("str9016", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9017() As String
            Get
                Return ResourceManager.GetString("str9017", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9018() As String
            Get
                Return ResourceManager.GetString("str9018", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9019() As String
            Get
                Return ResourceManager.GetString("str9019", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9020() As String
            Get
                Return ResourceManager.GetString("str9020", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9021() As String
            Get
                Return ResourceManager.GetString("str9021", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9022() As String
            Get
                Return ResourceManager.GetString("str9022", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9023() As String
            Get
                Return ResourceManager.GetString("str9023", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9024() As String
            Get
                Return ResourceManager.GetString("str9024", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9025() As String
            Get
                Return ResourceManager.GetString("str9025", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9026() As String
            Get
                Return ResourceManager.GetString("str9026", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9027() As String
            Get
                Return ResourceManager.GetString("str9027", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9029() As String
            Get
                Return ResourceManager.GetString("str9029", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9030() As String
            Get
                Return ResourceManager.GetString("str9030", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strBatchClosed() As String
            Get
                Return ResourceManager.GetString("strBatchClosed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strBatchCreated() As String
            Get
                Return ResourceManager.GetString("strBatchCreated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strBatchDeleted() As String
            Get
                Return ResourceManager.GetString("strBatchDeleted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strDocumentClosed() As String
            Get
                Return ResourceManager.GetString("strDocumentClosed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strDocumentCreated() As String
            Get
                Return ResourceManager.GetString("strDocumentCreated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strErrorCodeFormat() As String
            Get
                Return ResourceManager.GetString("strErrorCodeFormat", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strFolderClosed() As String
            Get
                Return ResourceManager.GetString("strFolderClosed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strFolderCreated() As String
            Get
                Return ResourceManager.GetString("strFolderCreated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strNoPages() As String
            Get
                Return ResourceManager.GetString("strNoPages", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strNoUser() As String
            Get
                Return ResourceManager.GetString("strNoUser", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strPageImported() As String
            Get
                Return ResourceManager.GetString("strPageImported", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strPolling() As String
            Get
                Return ResourceManager.GetString("strPolling", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strPollingStarted() As String
            Get
                Return ResourceManager.GetString("strPollingStarted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strReadOnlyFile() As String
            Get
                Return ResourceManager.GetString("strReadOnlyFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strSystemError() As String
            Get
                Return ResourceManager.GetString("strSystemError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strUserNotPrivileged() As String
            Get
                Return ResourceManager.GetString("strUserNotPrivileged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strXmlClosed() As String
            Get
                Return ResourceManager.GetString("strXmlClosed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strXmlFileCannotBeOpened() As String
            Get
                Return ResourceManager.GetString("strXmlFileCannotBeOpened", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strXMLFormatError() As String
            Get
                Return ResourceManager.GetString("strXMLFormatError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strXmlOpened() As String
            Get
                Return ResourceManager.GetString("strXmlOpened", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
