Option Strict On

Imports Galtarix.IKdoLib

Class KfxDataDefinitionWrapper
    ''' <summary>
    ''' Holds the only value taken from the definition; nothing changes it after construction, so
    ''' IDField always returns what the definition reported at that moment.
    ''' </summary>
    Private m_strIDField As String

    ''' <summary>
    ''' A Nothing definition leaves IDField as Nothing.
    ''' </summary>
    Public Sub New(ByVal oDataDefinition As KfxDataDefinition)
        If oDataDefinition IsNot Nothing Then
            m_strIDField = oDataDefinition.IDField
        End If
    End Sub

    Public ReadOnly Property IDField() As String
        Get
            Return m_strIDField
        End Get
    End Property
End Class
