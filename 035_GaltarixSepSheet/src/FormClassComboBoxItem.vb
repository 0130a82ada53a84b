''' <summary>
''' Pairs a form class name with an optional document class name, both fixed at construction, and
''' builds display text from them in ToString.
''' </summary>
Friend Class FormClassComboBoxItem
    Private m_documentClass As String
    Private m_formClass As String

    Public Sub New(ByVal formClass As String)
        m_formClass = formClass
    End Sub

    Public Sub New(ByVal documentClass As String, ByVal formClass As String)
        m_documentClass = documentClass
        m_formClass = formClass
    End Sub

    Public Overrides Function ToString() As String
        ' The one-argument constructor leaves the document class Nothing, so the form class is
        ' returned in full; otherwise a document class "A" gives "A: " plus at most 32 form class
        ' characters.
        If String.IsNullOrEmpty(m_documentClass) Then
            Return m_formClass
        Else
            Return String.Format("{0}: {1}", m_documentClass, m_formClass.Substring(0, Math.Min(m_formClass.Length, 32)))
        End If
    End Function

    Public ReadOnly Property DocumentClass As String
        Get
            Return m_documentClass
        End Get
    End Property

    Public ReadOnly Property FormClass As String
        Get
            Return m_formClass
        End Get
    End Property
End Class
