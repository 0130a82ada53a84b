Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>The messages of the ACI server, by error number (str + number).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.ACIServer.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property str4002() As String
            Get
                Return ResourceManager.GetString("str4002")
            End Get
        End Property

        Friend ReadOnly Property str4003() As String
            Get
                Return ResourceManager.GetString("str4003")
            End Get
        End Property
    End Module
End Namespace
