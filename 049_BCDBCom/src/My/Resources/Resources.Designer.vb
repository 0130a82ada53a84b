Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("BCDBCom.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property str1202() As String
            Get
                Return ResourceManager.GetString("str1202", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1204() As String
            Get
                Return ResourceManager.GetString("str1204", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1206() As String
            Get
                Return ResourceManager.GetString("str1206", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1208() As String
            Get
                Return ResourceManager.GetString("str1208", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1210() As String
            Get
                Return ResourceManager.GetString("str1210", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1212() As String
            Get
                Return ResourceManager.GetString("str1212", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1214() As String
            Get
                Return ResourceManager.GetString("str1214", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1216() As String
            Get
                Return ResourceManager.GetString("str1216", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1218() As String
            Get
                Return ResourceManager.GetString("str1218", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1220() As String
            Get
                Return ResourceManager.GetString("str1220", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1301() As String
            Get
                Return ResourceManager.GetString("str1301", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1302() As String
            Get
                Return ResourceManager.GetString("str1302", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1303() As String
            Get
                Return ResourceManager.GetString("str1303", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1304() As String
            Get
                Return ResourceManager.GetString("str1304", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1305() As String
            Get
                Return ResourceManager.GetString("str1305", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1306() As String
            Get
                Return ResourceManager.GetString("str1306", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1307() As String
            Get
                Return ResourceManager.GetString("str1307", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1308() As String
            Get
                Return ResourceManager.GetString("str1308", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1309() As String
            Get
                Return ResourceManager.GetString("str1309", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1310() As String
            Get
                Return ResourceManager.GetString("str1310", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1401() As String
            Get
                Return ResourceManager.GetString("str1401", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1402() As String
            Get
                Return ResourceManager.GetString("str1402", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1405() As String
            Get
                Return ResourceManager.GetString("str1405", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1406() As String
            Get
                Return ResourceManager.GetString("str1406", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1407() As String
            Get
                Return ResourceManager.GetString("str1407", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str1408() As String
            Get
                Return ResourceManager.GetString("str1408", resourceCulture)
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
        
        Friend ReadOnly Property str9005() As String
            Get
                Return ResourceManager.GetString("str9005", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9006() As String
            Get
                Return ResourceManager.GetString("str9006", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9007() As String
            Get
                Return ResourceManager.GetString("str9007", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str9008() As String
            Get
                Return ResourceManager.GetString("str9008", resourceCulture)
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
    End Module
End Namespace
