Option Strict On
Option Explicit On

Namespace My.Resources

    ' Strongly typed access to My/Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.TAPCommon.TAPControls.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property BatchFields() As String
            Get
                Return ResourceManager.GetString("BatchFields", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CaptureValues() As String
            Get
                Return ResourceManager.GetString("CaptureValues", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CustomConstants() As String
            Get
                Return ResourceManager.GetString("CustomConstants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocumentIndexFields() As String
            Get
                Return ResourceManager.GetString("DocumentIndexFields", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FolderIndexFields() As String
            Get
                Return ResourceManager.GetString("FolderIndexFields", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TableIndexFields() As String
            Get
                Return ResourceManager.GetString("TableIndexFields", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextConstant() As String
            Get
                Return ResourceManager.GetString("TextConstant", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextConstants() As String
            Get
                Return ResourceManager.GetString("TextConstants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnlinkFields() As String
            Get
                Return ResourceManager.GetString("UnlinkFields", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LinksMenuArrow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LinksMenuArrow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
