Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The library's messages (My/Resources.resx); error messages are read by name ("str" and the error number).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.Capture.DBLite.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property TimeOutMsg() As String
            Get
                Return ResourceManager.GetString("TimeOutMsg", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
