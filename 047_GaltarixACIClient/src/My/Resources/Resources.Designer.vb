Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Galtarix.ACIClient.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property str1() As String
            Get
                Return ResourceManager.GetString("str1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str100() As String
            Get
                Return ResourceManager.GetString("str100", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1000() As String
            Get
                Return ResourceManager.GetString("str1000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1001() As String
            Get
                Return ResourceManager.GetString("str1001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1006() As String
            Get
                Return ResourceManager.GetString("str1006", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1007() As String
            Get
                Return ResourceManager.GetString("str1007", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1008() As String
            Get
                Return ResourceManager.GetString("str1008", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1009() As String
            Get
                Return ResourceManager.GetString("str1009", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str101() As String
            Get
                Return ResourceManager.GetString("str101", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1011() As String
            Get
                Return ResourceManager.GetString("str1011", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1012() As String
            Get
                Return ResourceManager.GetString("str1012", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1013() As String
            Get
                Return ResourceManager.GetString("str1013", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1014() As String
            Get
                Return ResourceManager.GetString("str1014", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str102() As String
            Get
                Return ResourceManager.GetString("str102", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str103() As String
            Get
                Return ResourceManager.GetString("str103", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str104() As String
            Get
                Return ResourceManager.GetString("str104", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str105() As String
            Get
                Return ResourceManager.GetString("str105", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str106() As String
            Get
                Return ResourceManager.GetString("str106", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str107() As String
            Get
                Return ResourceManager.GetString("str107", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str108() As String
            Get
                Return ResourceManager.GetString("str108", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str109() As String
            Get
                Return ResourceManager.GetString("str109", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str110() As String
            Get
                Return ResourceManager.GetString("str110", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str11000() As String
            Get
                Return ResourceManager.GetString("str11000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str111() As String
            Get
                Return ResourceManager.GetString("str111", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str112() As String
            Get
                Return ResourceManager.GetString("str112", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str113() As String
            Get
                Return ResourceManager.GetString("str113", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str114() As String
            Get
                Return ResourceManager.GetString("str114", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str20000() As String
            Get
                Return ResourceManager.GetString("str20000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str21000() As String
            Get
                Return ResourceManager.GetString("str21000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str2102() As String
            Get
                Return ResourceManager.GetString("str2102", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str2103() As String
            Get
                Return ResourceManager.GetString("str2103", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str2104() As String
            Get
                Return ResourceManager.GetString("str2104", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30000() As String
            Get
                Return ResourceManager.GetString("str30000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30001() As String
            Get
                Return ResourceManager.GetString("str30001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30002() As String
            Get
                Return ResourceManager.GetString("str30002", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30003() As String
            Get
                Return ResourceManager.GetString("str30003", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30004() As String
            Get
                Return ResourceManager.GetString("str30004", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30005() As String
            Get
                Return ResourceManager.GetString("str30005", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30006() As String
            Get
                Return ResourceManager.GetString("str30006", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30007() As String
            Get
                Return ResourceManager.GetString("str30007", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30008() As String
            Get
                Return ResourceManager.GetString("str30008", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30009() As String
            Get
                Return ResourceManager.GetString("str30009", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30010() As String
            Get
                Return ResourceManager.GetString("str30010", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30011() As String
            Get
                Return ResourceManager.GetString("str30011", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30012() As String
            Get
                Return ResourceManager.GetString("str30012", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30013() As String
            Get
                Return ResourceManager.GetString("str30013", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30015() As String
            Get
                Return ResourceManager.GetString("str30015", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30017() As String
            Get
                Return ResourceManager.GetString("str30017", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30018() As String
            Get
                Return ResourceManager.GetString("str30018", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30019() As String
            Get
                Return ResourceManager.GetString("str30019", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30020() As String
            Get
                Return ResourceManager.GetString("str30020", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30021() As String
            Get
                Return ResourceManager.GetString("str30021", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30022() As String
            Get
                Return ResourceManager.GetString("str30022", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30023() As String
            Get
                Return ResourceManager.GetString("str30023", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30025() As String
            Get
                Return ResourceManager.GetString("str30025", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30026() As String
            Get
                Return ResourceManager.GetString("str30026", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30027() As String
            Get
                Return ResourceManager.GetString("str30027", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30028() As String
            Get
                Return ResourceManager.GetString("str30028", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30029() As String
            Get
                Return ResourceManager.GetString("str30029", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30030() As String
            Get
                Return ResourceManager.GetString("str30030", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30032() As String
            Get
                Return ResourceManager.GetString("str30032", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30033() As String
            Get
                Return ResourceManager.GetString("str30033", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30034() As String
            Get
                Return ResourceManager.GetString("str30034", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30035() As String
            Get
                Return ResourceManager.GetString("str30035", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30036() As String
            Get
                Return ResourceManager.GetString("str30036", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str3100() As String
            Get
                Return ResourceManager.GetString("str3100", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31277() As String
            Get
                Return ResourceManager.GetString("str31277", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31278() As String
            Get
                Return ResourceManager.GetString("str31278", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4001() As String
            Get
                Return ResourceManager.GetString("str4001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4002() As String
            Get
                Return ResourceManager.GetString("str4002", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4003() As String
            Get
                Return ResourceManager.GetString("str4003", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4007() As String
            Get
                Return ResourceManager.GetString("str4007", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4900() As String
            Get
                Return ResourceManager.GetString("str4900", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4901() As String
            Get
                Return ResourceManager.GetString("str4901", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4903() As String
            Get
                Return ResourceManager.GetString("str4903", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4904() As String
            Get
                Return ResourceManager.GetString("str4904", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4905() As String
            Get
                Return ResourceManager.GetString("str4905", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4906() As String
            Get
                Return ResourceManager.GetString("str4906", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4907() As String
            Get
                Return ResourceManager.GetString("str4907", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4908() As String
            Get
                Return ResourceManager.GetString("str4908", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4909() As String
            Get
                Return ResourceManager.GetString("str4909", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4910() As String
            Get
                Return ResourceManager.GetString("str4910", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4911() As String
            Get
                Return ResourceManager.GetString("str4911", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4912() As String
            Get
                Return ResourceManager.GetString("str4912", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4913() As String
            Get
                Return ResourceManager.GetString("str4913", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4914() As String
            Get
                Return ResourceManager.GetString("str4914", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4915() As String
            Get
                Return ResourceManager.GetString("str4915", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4916() As String
            Get
                Return ResourceManager.GetString("str4916", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4917() As String
            Get
                Return ResourceManager.GetString("str4917", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4918() As String
            Get
                Return ResourceManager.GetString("str4918", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4919() As String
            Get
                Return ResourceManager.GetString("str4919", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4920() As String
            Get
                Return ResourceManager.GetString("str4920", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4921() As String
            Get
                Return ResourceManager.GetString("str4921", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4922() As String
            Get
                Return ResourceManager.GetString("str4922", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4923() As String
            Get
                Return ResourceManager.GetString("str4923", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4924() As String
            Get
                Return ResourceManager.GetString("str4924", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4926() As String
            Get
                Return ResourceManager.GetString("str4926", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4927() As String
            Get
                Return ResourceManager.GetString("str4927", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4928() As String
            Get
                Return ResourceManager.GetString("str4928", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4929() As String
            Get
                Return ResourceManager.GetString("str4929", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4930() As String
            Get
                Return ResourceManager.GetString("str4930", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4931() As String
            Get
                Return ResourceManager.GetString("str4931", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str4932() As String
            Get
                Return ResourceManager.GetString("str4932", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6004() As String
            Get
                Return ResourceManager.GetString("str6004", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6006() As String
            Get
                Return ResourceManager.GetString("str6006", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6007() As String
            Get
                Return ResourceManager.GetString("str6007", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6008() As String
            Get
                Return ResourceManager.GetString("str6008", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6009() As String
            Get
                Return ResourceManager.GetString("str6009", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6010() As String
            Get
                Return ResourceManager.GetString("str6010", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6011() As String
            Get
                Return ResourceManager.GetString("str6011", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6012() As String
            Get
                Return ResourceManager.GetString("str6012", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6013() As String
            Get
                Return ResourceManager.GetString("str6013", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6014() As String
            Get
                Return ResourceManager.GetString("str6014", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6015() As String
            Get
                Return ResourceManager.GetString("str6015", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6016() As String
            Get
                Return ResourceManager.GetString("str6016", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6020() As String
            Get
                Return ResourceManager.GetString("str6020", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str6021() As String
            Get
                Return ResourceManager.GetString("str6021", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str7000() As String
            Get
                Return ResourceManager.GetString("str7000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str7001() As String
            Get
                Return ResourceManager.GetString("str7001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str7002() As String
            Get
                Return ResourceManager.GetString("str7002", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str7003() As String
            Get
                Return ResourceManager.GetString("str7003", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str8008() As String
            Get
                Return ResourceManager.GetString("str8008", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str8009() As String
            Get
                Return ResourceManager.GetString("str8009", resourceCulture)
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
        
        Friend ReadOnly Property str9999() As String
            Get
                Return ResourceManager.GetString("str9999", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
