' Loads and saves an XML settings file that holds a version pair, a list of additional files and a
' set of batch classes, where each batch class carries its own list of files. ReadSettings loads
' the document with MSXML and passes the Version, AdditionalFiles/File and BatchClasses/BatchClass
' node lists to the private parse routines, which fill the two integer fields and the two
' Collections. WriteSettings works in the other direction. It first writes a skeleton document
' whose DOCTYPE names a DTD that verify_Dtd creates beside the file when it is absent, then
' reloads that skeleton and appends elements built from the same fields. For files, WriteSettings
' emits only Path and Function, while parsing also reads an optional CustomUpdate.
Option Strict Off
Option Explicit On

Imports Galtarix.RENLETEC.Interop
Imports Galtarix.ACIServer

Friend Class clsACIBatchClassFile

    Private Const THIS_FILE As String = "ACIBatchClassFile"

    Private m_nVersionMajor As Integer
    Private m_nVersionMinor As Integer

    ''' <summary>
    ''' Holds clsBatchClassXml items keyed by BatchClassId as a string. It stays Nothing until
    ''' parse_Classes runs or the setter is called.
    ''' </summary>
    Private m_oClasses As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Holds clsAscentFile items keyed by AscentFileName. While it is Nothing, WriteSettings leaves
    ''' out the AdditionalFiles element entirely.
    ''' </summary>
    Private m_oAddnlFiles As Microsoft.VisualBasic.Collection


    ''' <summary>
    ''' With both collections Nothing, a write straight after construction produces Version 0.0, no
    ''' AdditionalFiles element and an empty BatchClasses element.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_oClasses = Nothing
        m_oAddnlFiles = Nothing
        m_nVersionMajor = 0
        m_nVersionMinor = 0
    End Sub

    Public Property VersionMajor() As Integer
        Get
            VersionMajor = m_nVersionMajor
        End Get
        Set(ByVal value As Integer)
            m_nVersionMajor = value
        End Set
    End Property

    Public Property VersionMinor() As Integer
        Get
            VersionMinor = m_nVersionMinor
        End Get
        Set(ByVal value As Integer)
            m_nVersionMinor = value
        End Set
    End Property


    ''' <summary>
    ''' Hands out the stored Collection reference itself, so items a caller adds to it appear in the
    ''' next WriteSettings.
    ''' </summary>
    Public Property AdditionalFiles() As Microsoft.VisualBasic.Collection
        Get
            AdditionalFiles = m_oAddnlFiles
        End Get
        Set(ByVal value As Microsoft.VisualBasic.Collection)
            m_oAddnlFiles = value
        End Set
    End Property

    Public Property BatchClasses() As Microsoft.VisualBasic.Collection
        Get
            BatchClasses = m_oClasses
        End Get
        Set(ByVal value As Microsoft.VisualBasic.Collection)
            m_oClasses = value
        End Set
    End Property


    ''' <summary>
    ''' Parse errors from the routines below, such as error 380 for an unexpected child element, all
    ''' end up in the Catch and are re-raised with the filename appended.
    ''' </summary>
    Public Sub ReadSettings(ByVal strFilename As String)

        Try
            Dim oDoc As MSXML.Interop.DOMDocument = New MSXML.Interop.DOMDocumentClass
            oDoc.load(strFilename)
            ' After a failed load the document has no child nodes, so parseError's code, reason
            ' and line are raised instead of parsing an empty tree.
            If Not oDoc.hasChildNodes() Then
                With oDoc.parseError
                    Err.Raise(.errorCode, "", .reason & " " & .line) ' Need to raise an error
                End With
                Exit Sub
            End If
            ' The "//" paths match at any depth. parse_Version uses only the first Version match,
            ' and with none at all item(0) gives Nothing and the parse fails.
            parse_Version(oDoc.selectNodes("//Version"))
            m_oAddnlFiles = parse_Files(oDoc.selectNodes("//AdditionalFiles/File"))
            parse_Classes(oDoc.selectNodes("//BatchClasses/BatchClass"))
        Catch ex As Exception
            Err.Raise(Err.Number, "ACIBatchClassFile.ReadSettings (" & Erl & ")", Err.Description & " (" &
                                                                                  strFilename & ")")
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the target file completely. Nothing from its previous contents is merged, so any
    ''' data not held in the fields is lost.
    ''' </summary>
    Public Sub WriteSettings(ByVal strFilename As String)

        Dim strDefault As String
        Dim oFilesystem As New Galtarix.KfxFileSys.KfxRobustFilesystem

        strDefault = ""
        strDefault = strDefault & "<?xml version=""1.0"" standalone=""no""?>" & vbCrLf
        ' Calling verify_Dtd first makes sure the DTD exists before the document is reloaded.
        ' Because the DOCTYPE uses a relative name, the DTD must sit in the same folder as the
        ' file.
        strDefault = strDefault & "<!DOCTYPE ACIBatchClasses SYSTEM """ & verify_Dtd(strFilename) & """>" & vbCrLf
        strDefault = strDefault & "<ACIBatchClasses/>" & vbCrLf

        oFilesystem.WriteFile(strFilename, strDefault)

        Dim oDoc As MSXML.Interop.DOMDocument = New MSXML.Interop.DOMDocumentClass

        Using oDispose As ComDisposer = New ComDisposer(oDoc)

            oDoc.load(strFilename)
            ' Skips the XML declaration and the DOCTYPE to reach the ACIBatchClasses root. This
            ' relies on the skeleton written above having exactly that order of nodes.
            Dim oChildNode As MSXML.Interop.IXMLDOMNode = oDoc.firstChild.nextSibling.nextSibling
            Dim oNode As MSXML.Interop.IXMLDOMNode
            Dim oSubNode As MSXML.Interop.IXMLDOMNode
            Dim oFileNode As MSXML.Interop.IXMLDOMNode
            Dim oAttNode As MSXML.Interop.IXMLDOMNode
            Dim oAscentFile As clsAscentFile
            Dim oBclass As clsBatchClassXml

            oNode = oDoc.createElement("Version")
            oChildNode.appendChild(oNode)

            oSubNode = oDoc.createElement("Major")
            oNode.appendChild(oSubNode)
            ' Under Option Strict Off, the integer is converted implicitly to its string form, so
            ' Major 3 is written as the text "3".
            oSubNode.text = m_nVersionMajor
            oSubNode = oDoc.createElement("Minor")
            oNode.appendChild(oSubNode)
            oSubNode.text = m_nVersionMinor

            If Not m_oAddnlFiles Is Nothing Then
                oNode = oDoc.createElement("AdditionalFiles")
                oChildNode.appendChild(oNode)
                For Each oAscentFile In m_oAddnlFiles
                    oSubNode = oDoc.createElement("File")
                    oNode.appendChild(oSubNode)

                    oAttNode = oDoc.createAttribute("Path")
                    oAttNode.nodeValue = oAscentFile.AscentFileName
                    oSubNode.attributes.setNamedItem(oAttNode)

                    oAttNode = oDoc.createAttribute("Function")
                    oAttNode.nodeValue = oAscentFile.FileFunction
                    oSubNode.attributes.setNamedItem(oAttNode)
                Next
            End If

            oNode = oDoc.createElement("BatchClasses")
            oChildNode.appendChild(oNode)

            ' The BatchClasses element was appended above whether or not any classes exist, so the
            ' reader always finds the container.
            If Not m_oClasses Is Nothing Then
                For Each oBclass In m_oClasses
                    oSubNode = oDoc.createElement("BatchClass")
                    oNode.appendChild(oSubNode)

                    oAttNode = oDoc.createAttribute("PublishedBatchDefID")
                    oAttNode.nodeValue = oBclass.PublishedBatchDefID
                    oSubNode.attributes.setNamedItem(oAttNode)

                    oAttNode = oDoc.createAttribute("ID")
                    oAttNode.nodeValue = oBclass.BatchClassId
                    oSubNode.attributes.setNamedItem(oAttNode)

                    oAttNode = oDoc.createAttribute("BatchDefGUID")
                    oAttNode.nodeValue = oBclass.BatchDefGUID
                    oSubNode.attributes.setNamedItem(oAttNode)

                    oAttNode = oDoc.createAttribute("CustomChanged")
                    ' Written whatever its value. On reading, this attribute is optional and a
                    ' failure to read it is ignored.
                    oAttNode.nodeValue = oBclass.CustomChanged
                    oSubNode.attributes.setNamedItem(oAttNode)

                    ' Files are nested as child File elements of their BatchClass. parse_Classes
                    ' reads them back with the relative path "File".
                    For Each oAscentFile In oBclass.AscentFiles
                        oFileNode = oDoc.createElement("File")
                        oSubNode.appendChild(oFileNode)

                        oAttNode = oDoc.createAttribute("Path")
                        oAttNode.nodeValue = oAscentFile.AscentFileName
                        oFileNode.attributes.setNamedItem(oAttNode)

                        oAttNode = oDoc.createAttribute("Function")
                        oAttNode.nodeValue = oAscentFile.FileFunction
                        oFileNode.attributes.setNamedItem(oAttNode)
                    Next


                Next
            End If


            ' Replaces the skeleton on disk with the filled document. This happens inside the
            ' Using block, before oDoc is handed to disposal.
            oDoc.save(strFilename)
        End Using

        oDoc = Nothing

    End Sub

    ''' <summary>
    ''' Every child of the first Version node must be Major or Minor, otherwise error 380 is raised.
    ''' The text is converted implicitly to Integer, so for example &lt;Minor&gt;7&lt;/Minor&gt;
    ''' sets 7, and non-numeric text throws.
    ''' </summary>
    Private Sub parse_Version(ByVal oXmlVersion As MSXML.Interop.IXMLDOMNodeList)

        Dim oNode As MSXML.Interop.IXMLDOMNode

        For Each oNode In oXmlVersion.item(0).childNodes
            Select Case oNode.nodeName
                Case "Major"
                    m_nVersionMajor = oNode.text
                Case "Minor"
                    m_nVersionMinor = oNode.text
                Case Else
                    Err.Raise(380, "ACIBatchClassFile.parse_Version")
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Starts a fresh collection on every read, so classes from an earlier read are dropped rather
    ''' than merged.
    ''' </summary>
    Private Sub parse_Classes(ByVal oXmlClasses As MSXML.Interop.IXMLDOMNodeList)

        m_oClasses = New Microsoft.VisualBasic.Collection
        Dim oElement As MSXML.Interop.IXMLDOMElement
        Dim oBclassXml As clsBatchClassXml

        For Each oElement In oXmlClasses
            Select Case oElement.tagName
                Case "BatchClass"
                    oBclassXml = New clsBatchClassXml
                    ' PublishedBatchDefID, ID and BatchDefGUID are required. When one is absent,
                    ' getNamedItem yields Nothing and reading .text throws, which aborts the whole
                    ' read.
                    oBclassXml.PublishedBatchDefID = oElement.attributes.getNamedItem("PublishedBatchDefID").text
                    oBclassXml.BatchClassId = oElement.attributes.getNamedItem("ID").text
                    oBclassXml.BatchDefGUID = oElement.attributes.getNamedItem("BatchDefGUID").text
                    Try
                        oBclassXml.CustomChanged = oElement.attributes.getNamedItem("CustomChanged").text
                    Catch ex As Exception 'DO NOTHING
                    End Try
                    oBclassXml.AscentFiles = parse_Files(oElement.selectNodes("File"))
                    ' Collection.Add rejects a key that is already present, so two BatchClass
                    ' elements with the same ID make the read fail.
                    m_oClasses.Add(oBclassXml, CStr(oBclassXml.BatchClassId))
                    oBclassXml = Nothing
                Case Else
                    Err.Raise(380, "ACIBatchClassFile.parse_Classes")
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Returns a new Collection keyed by the Path attribute. Duplicate paths within one list make
    ''' Add fail, Path and Function are required, and CustomUpdate is optional.
    ''' </summary>
    Private Function parse_Files(ByVal oXmlFiles As MSXML.Interop.IXMLDOMNodeList) As Microsoft.VisualBasic.Collection

        Dim oElement As MSXML.Interop.IXMLDOMElement
        Dim oFileList As New Microsoft.VisualBasic.Collection
        Dim oAscentFile As clsAscentFile
        For Each oElement In oXmlFiles
            Select Case oElement.tagName
                Case "File"
                    oAscentFile = New clsAscentFile
                    oAscentFile.AscentFileName = oElement.attributes.getNamedItem("Path").text
                    oAscentFile.FileFunction = oElement.attributes.getNamedItem("Function").text
                    Try
                        oAscentFile.CustomUpdate = oElement.attributes.getNamedItem("CustomUpdate").text
                    Catch ex As Exception 'DO NOTHING
                    End Try
                    oFileList.Add(oAscentFile, oAscentFile.AscentFileName)
                    oAscentFile = Nothing
                Case Else
                    Err.Raise(380, "ACIBatchClassFile.parse_Files")
            End Select
        Next
        Return oFileList
    End Function

    ''' <summary>
    ''' Builds the DTD path by appending "Classes.dtd" directly to the Folder path left after
    ''' PopDir, without adding a separator here.
    ''' </summary>
    Private Function verify_Dtd(ByVal strXmlFile As String) As String

        Dim oFolder = New Folder
        oFolder.Path = strXmlFile
        oFolder.PopDir()
        Dim strDtdFile As String = oFolder.Path & "Classes.dtd"
        Dim strDefault As String
        Dim oFilesystem As New Galtarix.KfxFileSys.KfxRobustFilesystem

        ' An existing DTD is left untouched, even if its content differs from this default. The
        ' default declares only ID for BatchClass and only Path and Function for File.
        If Not My.Computer.FileSystem.FileExists(strDtdFile) Then
            strDefault = "<!ELEMENT ACIBatchClasses (Version*, AdditionalFiles*, BatchClasses*)>" & vbCrLf
            strDefault = strDefault & "<!ELEMENT Version (Major, Minor?)>" & vbCrLf
            strDefault = strDefault & "<!ELEMENT Major (#PCDATA)>" & vbCrLf
            strDefault = strDefault & "<!ELEMENT Minor (#PCDATA)>" & vbCrLf
            strDefault = strDefault & "<!ELEMENT AdditionalFiles (File*)>" & vbCrLf
            strDefault = strDefault & "<!ELEMENT BatchClasses (BatchClass*)>" & vbCrLf
            strDefault = strDefault & "<!ELEMENT BatchClass (File*)>" & vbCrLf
            strDefault = strDefault & "    <!ATTLIST BatchClass ID CDATA """">" & vbCrLf
            strDefault = strDefault & "<!ELEMENT File EMPTY>" & vbCrLf
            strDefault = strDefault & "    <!ATTLIST File Path CDATA """">" & vbCrLf
            strDefault = strDefault & "    <!ATTLIST File Function CDATA """">" & vbCrLf

            oFilesystem.WriteFile(strDtdFile, strDefault)

        End If
        ' Always returns the bare relative name, whatever folder the DTD was written to.
        Return "Classes.dtd"
    End Function

End Class
