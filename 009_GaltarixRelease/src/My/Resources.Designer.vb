Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The module's strings (My/Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.Release.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property strBatchClosed() As String
            Get
                Return ResourceManager.GetString("strBatchClosed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strBatchOpened() As String
            Get
                Return ResourceManager.GetString("strBatchOpened", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strClass() As String
            Get
                Return ResourceManager.GetString("strClass", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentError() As String
            Get
                Return ResourceManager.GetString("strDocumentError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentOpened() As String
            Get
                Return ResourceManager.GetString("strDocumentOpened", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentQueued() As String
            Get
                Return ResourceManager.GetString("strDocumentQueued", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentReleased() As String
            Get
                Return ResourceManager.GetString("strDocumentReleased", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strForm() As String
            Get
                Return ResourceManager.GetString("strForm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strGeneralError() As String
            Get
                Return ResourceManager.GetString("strGeneralError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strMessage() As String
            Get
                Return ResourceManager.GetString("strMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strMustBeAdministrator() As String
            Get
                Return ResourceManager.GetString("strMustBeAdministrator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strProcessingBatch() As String
            Get
                Return ResourceManager.GetString("strProcessingBatch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatRelease() As String
            Get
                Return ResourceManager.GetString("strStatRelease", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatSearching() As String
            Get
                Return ResourceManager.GetString("strStatSearching", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatWaiting() As String
            Get
                Return ResourceManager.GetString("strStatWaiting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStopped() As String
            Get
                Return ResourceManager.GetString("strStopped", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
