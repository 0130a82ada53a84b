''' <summary>
''' Keeps validation messages for each control in memory: at most one error string and any number of
''' information strings, all emptied by Clear.
''' </summary>
Public Class ErrorProvider
    Private m_oErrorsDictionary As Dictionary(Of Control, String)
    Private m_oInformationsDictionary As Dictionary(Of Control, List(Of String))

    ''' <summary>
    ''' The container argument is not used; both maps start empty.
    ''' </summary>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        m_oErrorsDictionary = New Dictionary(Of Control, String)()
        m_oInformationsDictionary = New Dictionary(Of Control, List(Of String))()
    End Sub

    Public Sub Clear()
        m_oErrorsDictionary.Clear()
        m_oInformationsDictionary.Clear()
    End Sub

    ''' <summary>
    ''' Overwrites any earlier error for the control.
    ''' </summary>
    Public Sub SetError(ByVal control As Windows.Forms.Control, ByVal value As String)
        m_oErrorsDictionary(control) = value
    End Sub

    ''' <summary>
    ''' Returns an empty string, not Nothing, when no error is set.
    ''' </summary>
    Public Function GetError(ByVal control As Windows.Forms.Control) As String
        If m_oErrorsDictionary.ContainsKey(control) Then
            Return m_oErrorsDictionary(control)
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Creates the control's list on first use; repeated values are kept.
    ''' </summary>
    Public Sub AddInformation(ByVal control As Windows.Forms.Control, ByVal value As String)
        If Not m_oInformationsDictionary.ContainsKey(control) Then
            m_oInformationsDictionary(control) = New List(Of String)()
        End If

        m_oInformationsDictionary(control).Add(value)
    End Sub

    ''' <summary>
    ''' Returns the stored list itself, or Nothing when the control has no information, so callers
    ''' must check for Nothing.
    ''' </summary>
    Public Function GetInformation(ByVal control As Windows.Forms.Control) As List(Of String)
        If m_oInformationsDictionary.ContainsKey(control) Then
            Return m_oInformationsDictionary(control)
        End If

        Return Nothing
    End Function
End Class
