Option Explicit On
Option Strict On
Option Compare Text


Imports System.Xml


Namespace IO
''' <summary>
'''   Provides an Xml Dump facility for creating Xml files.
''' </summary>
Friend Class XmlDump

#Region "Member Variables"

    ''' <summary>
    '''   The XmlDocument object.
    ''' </summary>
    Private m_oXDocument As XmlDocument

    ''' <summary>
    '''   The XmlDocument file name.
    ''' </summary>
    Private m_strFile As String

    ''' <summary>
    '''   The current element (usually a node).
    ''' </summary>
    Private m_oXElement As XmlNode

    ''' <summary>
    '''   The name of the root.
    ''' </summary>
    Private m_strRoot As String
#End Region

#Region "Public Methods"
    ''' <summary>
    '''   Opens a XmlDocument and starts it off a buffer file.
    ''' </summary>
    ''' <param name="strFile">The file.</param>
    ''' <returns>An XmlDocument.</returns>
    Public Function OpenXml(ByRef strFile As String,
                     Optional ByRef strDoctype As String = "",
                     Optional ByRef strDoctypeFile As String = "") As XmlDocument

        'Save the file name for later.
        m_strFile = strFile

        ' Both values are needed; Len treats Nothing as 0, so either one missing builds an empty
        ' document.
        If Len(strDoctype) > 0 And Len(strDoctypeFile) > 0 Then

            'To validate the DTD, a file MUST be created first.
            Dim strXml As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf &
                    "<!DOCTYPE " & strDoctype & " SYSTEM """ & strDoctypeFile & """>" & vbCrLf &
                    "<" & strDoctype & "/>"

            Dim fs = New Galtarix.KfxFileSys.KfxRobustFilesystem()
            ' The Using block disposes the wrapper around the file system object on exit,
            ' including on an exception.
            Using mgr As New Galtarix.RENLETEC.Interop.ComDisposer(fs)

                Dim bFailed As Boolean
                ' Write errors are caught here, and OperationNeedsRetry decides from the failure
                ' flag whether to try again.
                Do
                    Try
                        fs.WriteUTF8File(m_strFile, strXml)
                        bFailed = False
                    Catch ex As Exception
                        bFailed = True
                    End Try
                Loop While fs.OperationNeedsRetry(bFailed)

                'Now include the proper DTD.
                m_oXDocument = LoadXmlFromFile(m_strFile, ValidationType.DTD)
                ' The root loaded from the file becomes the current element, so later elements
                ' nest under it. m_strRoot makes StartElement skip that root name, and the compare
                ' is case-insensitive under Option Compare Text.
                m_oXElement = m_oXDocument.DocumentElement

                'This is to ensure we do not try to add the root node twice.
                m_strRoot = strDoctype

            End Using

        Else

            'Now create the object.
            m_oXDocument = New System.Xml.XmlDocument()

            'Add the process instruction.
            m_oXDocument.AppendChild(m_oXDocument.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""UTF-8"""))

        End If

        Return m_oXDocument

    End Function

    ''' <summary>
    '''   Saves the XmlDocument.
    ''' </summary>
    Public SUB Save()
        ' Uses the path given to OpenXml, so OpenXml must be called first.
        SaveToFile(m_strFile)
    End sub

    ''' <summary>
    '''   Copies the XML dump to a file.
    ''' </summary>
    ''' <param name="strFileName">The file name.</param>
    Public Sub SaveToFile(ByVal strFileName As String)
        SaveXmlToFile(m_oXDocument, strFileName)
    End Sub

    ''' <summary>
    '''   Starts an XML element.  Since the .Net framework doesn't
    '''    allow us to leave a node arbitrarily can't include the attributes
    '''    as separate nodes, this routine takes a different approach.
    ''' </summary>
    ''' <param name="strElement">The element name.</param>
    Public Sub StartElement(ByRef strElement As String)
        'Create the element.
        Dim oTempElement As XmlNode

        'If it is the root we are done.
        If m_strRoot = strElement Then Exit Sub

        'Otherwise we need to create a sub element.
        oTempElement = m_oXDocument.CreateElement(strElement)

        'If there isn't a current element, add to doc. Otherwise add to current element.
        If m_oXElement Is Nothing Then
            ' The first element becomes the document element. XmlDocument allows only one, so a
            ' second top-level element throws.
            m_oXDocument.AppendChild(oTempElement)
        Else
            m_oXElement.AppendChild(oTempElement)
        End If

        ' The new element stays current until the matching EndElement.
        m_oXElement = oTempElement

    End Sub

    ''' <summary>
    '''   Adds an attribute.
    ''' </summary>
    ''' <param name="strAttribute">The attribute name.</param>
    ''' <param name="strValue">The value.</param>
    Public Sub AddAttribute(ByRef strAttribute As String, ByRef strValue As String)
        Dim oNamedNodeMap As System.Xml.XmlNamedNodeMap
        Dim oNewAttribute As System.Xml.XmlNode

        ' Needs a current element. SetNamedItem below replaces an existing attribute of the same
        ' name, so the last value wins.
        oNamedNodeMap = m_oXElement.Attributes

        'Create the new node.
        oNewAttribute = m_oXDocument.CreateAttribute(strAttribute)

        'Assign to Text.
        oNewAttribute.Value = strValue

        'Add in appropriate node.
        If oNamedNodeMap Is Nothing Then
            m_oXElement.AppendChild(oNewAttribute)
            oNamedNodeMap = m_oXElement.Attributes
        End If

        'Now add the attribute to the list.
        oNamedNodeMap.SetNamedItem(oNewAttribute)

    End Sub

    ''' <summary>
    '''   Stub routine, does nothing.
    ''' </summary>
    Sub EndAttributes()
    End Sub

    ''' <summary>
    '''   Ends an XML element.
    ''' </summary>
    ''' <param name="strElement">The element name.</param>
    Public Sub EndElement(ByRef strElement As String)
        ' The name is not checked; this only moves up one level, so calls must be balanced.
        ' Closing a top-level element makes the document itself current.
        Dim oTempElement As XmlNode

        'Since there isn't a decent closeout in .Net,
        'Need to go back one node from the element.
        oTempElement = m_oXElement.ParentNode

        'Now set as current element (remember we are just adding nodes here).
        m_oXElement = oTempElement

    End Sub

    ''' <summary>
    '''   Adds a comment
    ''' </summary>
    ''' <param name="strComment">The comment.</param>
    Public Sub AddComment(ByRef strComment As String)
        Dim oComment As XmlComment

        'Create the new comment node.
        oComment = m_oXDocument.CreateComment(strComment)

        'Add to the current node.
        If m_oXElement Is Nothing Then
            ' With no current element, the comment goes at document level.
            m_oXDocument.AppendChild(oComment)
        Else
            m_oXElement.AppendChild(oComment)
        End If

    End Sub

#End Region

End Class
End Namespace
