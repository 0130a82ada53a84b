''' <summary>
''' Module-level state, so the whole AppDomain holds one current user at a time.
''' </summary>
Friend Module CurrentUser
    ''' <summary>
    ''' The string fields start as Nothing, and the properties store whatever they are given without
    ''' trimming or checking it.
    ''' </summary>
    Private m_userId As String
    Private m_userName As String
    Private m_userDescription As String

    ''' <summary>
    ''' The Integer fields start at 0, so a 0 can't be told apart from a value that was never
    ''' assigned, unlike SingleSignOn.
    ''' </summary>
    Private m_userProfileId As Integer
    Private m_lTimeOut As Integer
    ''' <summary>
    ''' Nothing means "not set", which is separate from False.
    ''' </summary>
    Private m_singleSignOn As Boolean?


    ''' <summary>
    ''' Each property simply passes its value through, with no locking. Because module state is
    ''' shared, a set from any caller replaces what every other caller reads.
    ''' </summary>
    Public Property UserId() As String
        Get
            Return m_userId
        End Get
        Set(ByVal value As String)
            m_userId = value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return m_userName
        End Get
        Set(ByVal value As String)
            m_userName = value
        End Set
    End Property

    Public Property UserDescription() As String
        Get
            Return m_userDescription
        End Get
        Set(ByVal value As String)
            m_userDescription = value
        End Set
    End Property

    Public Property UserProfileId() As Integer
        Get
            Return m_userProfileId
        End Get
        Set(ByVal value As Integer)
            m_userProfileId = value
        End Set
    End Property
    ''' <summary>
    ''' Callers must check HasValue before reading Value, which throws InvalidOperationException
    ''' while this is Nothing.
    ''' </summary>
    Public Property SingleSignOn() As Boolean?
        Get
            Return m_singleSignOn
        End Get
        Set(ByVal value As Boolean?)
            m_singleSignOn = value
        End Set
    End Property

    Public Property TimeOut() As Integer
        Get
            Return m_lTimeOut
        End Get
        Set(ByVal value As Integer)
            m_lTimeOut = value
        End Set
    End Property
End Module
