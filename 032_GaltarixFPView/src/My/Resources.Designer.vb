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
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.FPView.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property strAverage() As String
            Get
                Return ResourceManager.GetString("strAverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strBatchClosed() As String
            Get
                Return ResourceManager.GetString("strBatchClosed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strBatchName() As String
            Get
                Return ResourceManager.GetString("strBatchName", resourceCulture)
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

        Friend ReadOnly Property strConfidence() As String
            Get
                Return ResourceManager.GetString("strConfidence", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDifference() As String
            Get
                Return ResourceManager.GetString("strDifference", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentEnhanced() As String
            Get
                Return ResourceManager.GetString("strDocumentEnhanced", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentIdentified() As String
            Get
                Return ResourceManager.GetString("strDocumentIdentified", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentIndexed() As String
            Get
                Return ResourceManager.GetString("strDocumentIndexed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentOpened() As String
            Get
                Return ResourceManager.GetString("strDocumentOpened", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentRegistered() As String
            Get
                Return ResourceManager.GetString("strDocumentRegistered", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentRegisteredAll() As String
            Get
                Return ResourceManager.GetString("strDocumentRegisteredAll", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDocumentSeparated() As String
            Get
                Return ResourceManager.GetString("strDocumentSeparated", resourceCulture)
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

        Friend ReadOnly Property strStatIdentification() As String
            Get
                Return ResourceManager.GetString("strStatIdentification", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatImgProc() As String
            Get
                Return ResourceManager.GetString("strStatImgProc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatIndexing() As String
            Get
                Return ResourceManager.GetString("strStatIndexing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatRegistration() As String
            Get
                Return ResourceManager.GetString("strStatRegistration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatRegistrationAll() As String
            Get
                Return ResourceManager.GetString("strStatRegistrationAll", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatSearching() As String
            Get
                Return ResourceManager.GetString("strStatSearching", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStatSeparation() As String
            Get
                Return ResourceManager.GetString("strStatSeparation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strStopped() As String
            Get
                Return ResourceManager.GetString("strStopped", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
