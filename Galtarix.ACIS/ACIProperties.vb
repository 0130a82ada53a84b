' A keyed bag of ACIS properties (strings or nested bags) as the remote and central sites pass them, and its XML form.
Imports System.Collections.Generic
Imports Galtarix.RENLETEC.Xml

Namespace ACISInterface

    ''' <summary>State of a batch that is being transferred between sites.</summary>
    Public Enum InProgressStateEnum
        eXBS_None = 0
        eXBS_Local = 1
        eXBS_Remote = 2
        BatchUploaded = 3
        BatchDownloading = 4
    End Enum

    ''' <summary>Named values, in the order they were added; a value is a string or another ACIProperties.</summary>
    Public Class ACIProperties
        Implements IEnumerable

        Private ReadOnly m_oKeys As New List(Of String)
        Private ReadOnly m_oValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(ByVal strName As String, ByVal oValue As Object)
            If Not m_oValues.ContainsKey(strName) Then m_oKeys.Add(strName)
            m_oValues(strName) = oValue
        End Sub

        Public Sub AddString(ByVal strName As String, ByVal strValue As String)
            Add(strName, strValue)
        End Sub

        Public Sub AddInt32(ByVal strName As String, ByVal nValue As Integer)
            Add(strName, nValue)
        End Sub

        Public Sub AddAciProperties(ByVal strName As String, ByVal oValue As ACIProperties)
            Add(strName, oValue)
        End Sub

        Public Function ContainsKey(ByVal strName As String) As Boolean
            Return Exists(strName)
        End Function

        ''' <summary>The names, in the order they were added.</summary>
        Public ReadOnly Property Keys As List(Of String)
            Get
                Return New List(Of String)(m_oKeys)
            End Get
        End Property

        Public Sub Clear()
            m_oKeys.Clear()
            m_oValues.Clear()
        End Sub

        Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As Object
            Get
                If TypeOf vntIndexKey Is String Then
                    Dim oValue As Object = Nothing
                    m_oValues.TryGetValue(CStr(vntIndexKey), oValue)
                    Return oValue
                End If
                Return GetValue(CInt(vntIndexKey))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_oKeys.Count
            End Get
        End Property

        ''' <summary>The value at a 0-based position.</summary>
        Public Function GetValue(ByVal nIndex As Integer) As Object
            Return m_oValues(m_oKeys(nIndex))
        End Function

        ''' <summary>The name at a 0-based position.</summary>
        Public Function GetKey(ByVal nIndex As Integer) As String
            Return m_oKeys(nIndex)
        End Function

        Public Function Exists(ByVal strName As String) As Boolean
            Return m_oValues.ContainsKey(strName)
        End Function

        Public Sub Remove(ByVal strName As String)
            m_oKeys.Remove(strName)
            m_oValues.Remove(strName)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_oKeys.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Writes a property bag as XML: each value becomes a child element of its name, a nested bag
    ''' its children, and a string that is itself XML its content.
    ''' </summary>
    Public Class ACIPropertiesToXML

        Public Function ToDataElement(ByVal oProperties As ACIProperties, ByVal strNodeName As String) As DataElement
            Dim oElement As New DataElement(strNodeName)
            Fill(oElement, oProperties)
            Return oElement
        End Function

        Private Sub Fill(ByVal oElement As DataElement, ByVal oProperties As ACIProperties)
            For i As Integer = 0 To oProperties.Count - 1
                Dim oValue As Object = oProperties.GetValue(i)
                Dim oChild As DataElement = oElement.CreateChildElement(oProperties.GetKey(i))
                If TypeOf oValue Is ACIProperties Then
                    Fill(oChild, DirectCast(oValue, ACIProperties))
                ElseIf CStr(oValue).TrimStart().StartsWith("<") Then
                    Dim oContent As New DataElement()
                    oContent.SetXmlString(CStr(oValue))
                    oChild.Element.AppendChild(oChild.Element.OwnerDocument.ImportNode(oContent.Element, True))
                Else
                    oChild.ElementText = CStr(oValue)
                End If
            Next
        End Sub
    End Class

End Namespace
