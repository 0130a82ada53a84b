' The project's string resources (My/Resources.resx): the messages and texts of the folder dialog and the file-name input.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.Connector.Common.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ERR_FILE_NAME_CONSTANT_TEXT_MAX_LENGTH() As String
            Get
                Return ResourceManager.GetString("ERR_FILE_NAME_CONSTANT_TEXT_MAX_LENGTH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_FILE_NAME_CONSTANT_TEXT_INVALID_CHARS() As String
            Get
                Return ResourceManager.GetString("ERR_FILE_NAME_CONSTANT_TEXT_INVALID_CHARS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_FILE_NAME_REQUIRED() As String
            Get
                Return ResourceManager.GetString("ERR_FILE_NAME_REQUIRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FOLDER_NODE_DELETED_CONFIRM() As String
            Get
                Return ResourceManager.GetString("MSG_FOLDER_NODE_DELETED_CONFIRM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_FOLDER_NODE_ILLEGAL_CHARACTERS() As String
            Get
                Return ResourceManager.GetString("ERR_FOLDER_NODE_ILLEGAL_CHARACTERS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_FOLDER_NODE_RESERVE_WINDOW_COMMAND() As String
            Get
                Return ResourceManager.GetString("ERR_FOLDER_NODE_RESERVE_WINDOW_COMMAND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_FOLDER_DODE_TEXT_TOO_LONG() As String
            Get
                Return ResourceManager.GetString("ERR_FOLDER_DODE_TEXT_TOO_LONG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXT_FOLDER_NOTE_DEFAULT_TEXTCONTANT() As String
            Get
                Return ResourceManager.GetString("TXT_FOLDER_NOTE_DEFAULT_TEXTCONTANT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXT_FOLDER_SELECT_ROOT_DESC() As String
            Get
                Return ResourceManager.GetString("TXT_FOLDER_SELECT_ROOT_DESC", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
