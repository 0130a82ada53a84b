''' <summary>
''' Holds one file's name, its role as one of four FileFunctionTypes values numbered 1 to 4, and a
''' CustomUpdate flag that starts False. Each property only stores or returns its field, with no
''' checks. Until FileFunction is set it reads as 0, which matches none of the named values.
''' </summary>
Friend Class clsAscentFile
    Const THIS_FILE As String = "AscentFile"

    Enum FileFunctionTypes
        eInstall = 1
        eBatchClassXml = 2
        ePubTypesShift = 3
        eOcrDictionary = 4
    End Enum

    Private m_strAscentFileName As String
    Private m_eFunction As FileFunctionTypes
    Private m_bCustomUpdate As Boolean = False

    Public Property AscentFileName() As String

        Get
            Return m_strAscentFileName
        End Get
        Set(ByVal Value As String)
            m_strAscentFileName = Value
        End Set
    End Property

    Public Property FileFunction() As FileFunctionTypes
        Get
            Return m_eFunction
        End Get
        Set(ByVal Value As FileFunctionTypes)
            m_eFunction = Value
        End Set
    End Property


    Public Property CustomUpdate() As Boolean

        Get
           Return m_bCustomUpdate
        End Get
        Set(ByVal Value As Boolean)
            m_bCustomUpdate = Value
        End Set
    End Property

End Class
