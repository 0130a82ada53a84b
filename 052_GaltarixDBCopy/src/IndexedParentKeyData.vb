''' <summary>
''' Holds a parent key in one of three states: invalid, null, or set to an integer. It starts out
''' invalid. Setting Value moves it to set, SetNull moves it to null, and Invalidate moves it back
''' to invalid. Reading Name or IsNull calls KfxAssert with the check that the state is not invalid.
''' Reading Value checks that a value was set, and Name can be written in any state.
''' </summary>
Class IndexedParentKeyData
   Private Enum KeyState As Integer
      stateInvalid = 0
      stateNull = 1
      stateKeySet = 2
   End Enum

   ' Private members:
   Private m_eState As KeyState = KeyState.stateInvalid
   Private m_lKeyValue As Integer = -1
   Private m_strName As String

   ' Public properties:

   Public ReadOnly Property IsValid() As Boolean
      Get
         Return (m_eState <> KeyState.stateInvalid)
      End Get
   End Property

   Public Property Name() As String
      Get
         KfxAssert(KeyState.stateInvalid <> m_eState, "")
         Return m_strName
      End Get
      Set
         m_strName = value
      End Set
   End Property

   Public Property Value() As Integer
      Get
         KfxAssert(KeyState.stateKeySet = m_eState, "")
         Return m_lKeyValue
      End Get
      Set
         m_eState = KeyState.stateKeySet
         m_lKeyValue = value
      End Set
   End Property

   Public ReadOnly Property IsNull() As Boolean
      Get
         KfxAssert(KeyState.stateInvalid <> m_eState, "")
         Return KeyState.stateNull = m_eState
      End Get
   End Property

   ' Public Methods:

   Public Sub Invalidate()
      m_eState = KeyState.stateInvalid
   End Sub

   Public Sub SetNull()
      m_eState = KeyState.stateNull
   End Sub

End Class
