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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Galtarix.Capture.ACWFLib.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property str12000() As String
            Get
                Return ResourceManager.GetString("str12000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12001() As String
            Get
                Return ResourceManager.GetString("str12001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12002() As String
            Get
                Return ResourceManager.GetString("str12002", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12003() As String
            Get
                Return ResourceManager.GetString("str12003", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12005() As String
            Get
                Return ResourceManager.GetString("str12005", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12006() As String
            Get
                Return ResourceManager.GetString("str12006", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12007() As String
            Get
                Return ResourceManager.GetString("str12007", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12008() As String
            Get
                Return ResourceManager.GetString("str12008", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12009() As String
            Get
                Return ResourceManager.GetString("str12009", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12010() As String
            Get
                Return ResourceManager.GetString("str12010", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12011() As String
            Get
                Return ResourceManager.GetString("str12011", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12012() As String
            Get
                Return ResourceManager.GetString("str12012", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str12013() As String
            Get
                Return ResourceManager.GetString("str12013", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
