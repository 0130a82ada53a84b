' Records in an XML file which files under a folder tree are read-only, and later reapplies that
' flag under a root folder. WriteAttrList creates a Files root element and hands it to
' recurse_SubFolder. recurse_SubFolder adds a Folder element per subdirectory and a File element
' per read-only file whose attributes differ from SkipAttr. ApplyAttrList loads the XML, and
' parse_Files walks the same nesting. It extends the path with each Folder name and adds each
' stored Attr value to the named file. Each routine catches its own errors and passes them to
' LogError.
Option Strict On
Option Explicit On

Public Class FileAttrList

    Private Const THIS_FILE = "clsFileAttrList"

    Private Const XML_ROOT_FILES = "//Files"
    Private Const XML_FILES = "Files"
    Private Const XML_FOLDER = "Folder"
    Private Const XML_FILE = "File"
    Private Const XML_NAME = "Name"
    Private Const XML_ATTR = "Attr"

    ''' <summary>
    ''' Compared against a file's whole attribute value, not a single flag. With SkipAttr = 33
    ''' (ReadOnly 1 + Archive 32), a file with exactly those two is left out, while a file that is
    ''' ReadOnly alone is still written.
    ''' </summary>
    Private m_lSkipAttr As Int32 = -1
    Public Property SkipAttr() As Int32
        Get
            SkipAttr = m_lSkipAttr
        End Get
        Set(ByVal Value As Int32)
            m_lSkipAttr = Value
        End Set
    End Property

    Public Sub WriteAttrList(ByVal strXmlFile As String, ByVal strPath As String)
        Try


            Dim oXmlDoc As Galtarix.MSXML.Interop.DOMDocument = New Galtarix.MSXML.Interop.DOMDocumentClass
            Dim oXmlNode As Galtarix.MSXML.Interop.IXMLDOMNode

            Using oDisp As New Galtarix.RENLETEC.Interop.ComDisposer(oXmlDoc)

                With oXmlDoc
                    .async = False
                    .validateOnParse = False
                    .preserveWhiteSpace = False
                    .resolveExternals = False
                    oXmlNode = .createNode(Galtarix.MSXML.Interop.tagDOMNodeType.NODE_ELEMENT, XML_FILES, "")
                    .appendChild(oXmlNode)

                    ' The root element is the parent for the top level of strPath; strPath itself
                    ' gets no Folder element.
                    recurse_SubFolder(oXmlDoc, oXmlNode, strPath)
                End With

                oXmlDoc.save(strXmlFile)
            End Using
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "clsFileAttrList.WriteAttrList", Erl(), Err.Description, True)
        End Try
    End Sub
    Private Sub recurse_SubFolder(ByRef oXmlDoc As Galtarix.MSXML.Interop.DOMDocument, ByRef oFolderNode As Galtarix.MSXML.Interop.IXMLDOMNode, _
                                  ByVal strPath As String)

        Try

            Dim oFolNode As Galtarix.MSXML.Interop.IXMLDOMNode
            Dim oFilNode As Galtarix.MSXML.Interop.IXMLDOMNode
            Dim oAtrNode As Galtarix.MSXML.Interop.IXMLDOMNode
            Dim aFolList() As String
            Dim aFilList() As String
            Dim strSubFolder As String
            Dim strFile As String
            Dim oFile As System.IO.FileInfo

            aFolList = System.IO.Directory.GetDirectories(strPath)
            For Each strSubFolder In aFolList
                ' Create Folder Node
                oFolNode = oXmlDoc.createElement(XML_FOLDER)
                oFolderNode.appendChild(oFolNode)
                oAtrNode = oXmlDoc.createAttribute(XML_NAME)
                ' Only the last path segment is stored, so names are relative to the parent Folder
                ' and the list can be applied under any root.
                oAtrNode.nodeValue = My.Computer.FileSystem.GetName(strSubFolder)
                oFolNode.attributes.setNamedItem(oAtrNode)
                ' Subfolders are written and recursed into before this folder's files, so Folder
                ' elements come before File elements. A Folder element is written even when
                ' nothing below it is read-only.
                recurse_SubFolder(oXmlDoc, oFolNode, strSubFolder)
            Next
            aFilList = System.IO.Directory.GetFiles(strPath)
            For Each strFile In aFilList
                oFile = New System.IO.FileInfo(strFile)
                With oFile
                    If Not CType(.Attributes, Int32) = SkipAttr Then
                        ' Only read-only files get a File element; no other attribute of the file
                        ' is recorded.
                        If .IsReadOnly Then
                            oFilNode = oXmlDoc.createElement(XML_FILE)
                            oFolderNode.appendChild(oFilNode)
                            oAtrNode = oXmlDoc.createAttribute(XML_NAME)
                            oAtrNode.nodeValue = .Name
                            oFilNode.attributes.setNamedItem(oAtrNode)
                            oAtrNode = oXmlDoc.createAttribute(XML_ATTR)
                            ' 1 is FileAttributes.ReadOnly. On apply it is added to the
                            ' file's other attributes.
                            oAtrNode.nodeValue = CStr(1)     ' This is how ReadOnly is stored!
                            oFilNode.attributes.setNamedItem(oAtrNode)
                        End If
                    End If
                End With
            Next

        Catch ex As Exception
            LogError(Err.Number, 0, 0, "clsFileAttrList.recurse_SubFolder", Erl(), Err.Description, True)
        End Try
    End Sub

    Public Sub ApplyAttrList(ByVal strXmlFile As String, ByVal strPath As String)

        Dim oXmlDoc As Galtarix.MSXML.Interop.DOMDocument = New Galtarix.MSXML.Interop.DOMDocumentClass
        Dim oXmlNodeList As Galtarix.MSXML.Interop.IXMLDOMNodeList
        Dim oXmlNode As Galtarix.MSXML.Interop.IXMLDOMNode
        Dim oError As Galtarix.MSXML.Interop.IXMLDOMParseError

        Try
            Using oDisp As New Galtarix.RENLETEC.Interop.ComDisposer(oXmlDoc)

                oXmlDoc.resolveExternals = False
                oXmlDoc.load(strXmlFile)

                ' A failed load leaves the document without children. The parse error's code,
                ' reason and line number are raised and caught below, so Exit Sub is never
                ' reached.
                If Not oXmlDoc.hasChildNodes Then
                    oError = oXmlDoc.parseError
                    Err.Raise(oError.errorCode, "", oError.reason & " " & CStr(oError.line))
                    Exit Sub
                End If

                ' //Files matches Files elements at any depth. Each one's children are read
                ' relative to strPath.
                oXmlNodeList = oXmlDoc.selectNodes(XML_ROOT_FILES)
                For Each oXmlNode In oXmlNodeList
                    parse_Files(oXmlNode.childNodes, strPath)
                Next
            End Using
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "clsFileAttrList.ApplyAttrList", Erl(), Err.Description, True)
        End Try
    End Sub

    Private Sub parse_Files(ByVal oXmlNodeList As Galtarix.MSXML.Interop.IXMLDOMNodeList, ByVal strFolder As String)
        Dim oXmlNodeItm As Galtarix.MSXML.Interop.IXMLDOMNode
        Dim strFile As String
        Dim nAttr As Int32
        Dim oFolder As Folder

        oFolder = New Folder

        Try
            oFolder.Path = strFolder

            For Each oXmlNodeItm In oXmlNodeList
                Select Case oXmlNodeItm.nodeName
                    Case XML_FOLDER
                        ' Paths are joined by plain concatenation, so any separator comes only
                        ' from strFolder and Folder.Path. The code relies on PopDir bringing Path
                        ' back to this level before the next sibling is joined.
                        oFolder.Path = oFolder.Path & oXmlNodeItm.attributes.getNamedItem(XML_NAME).text
                        parse_Files(oXmlNodeItm.childNodes, oFolder.Path)
                        oFolder.PopDir()
                    Case XML_FILE
                        strFile = oXmlNodeItm.attributes.getNamedItem(XML_NAME).text
                        ' Attr text must parse as a whole number. Otherwise the conversion throws
                        ' and the rest of this level's nodes are skipped.
                        nAttr = CType(oXmlNodeItm.attributes.getNamedItem(XML_ATTR).text, Int32)
                        ' The stored attributes are added to the file's current attributes, so
                        ' Attr 1 sets ReadOnly and keeps the others.
                        System.IO.File.SetAttributes(oFolder.Path & strFile, System.IO.File.GetAttributes(oFolder.Path & strFile) Or CType(nAttr, System.IO.FileAttributes))
                    ' Any other child, such as an XML comment node, raises error 380 with the node
                    ' name in its source. The Catch appends that source to the logged routine
                    ' name.
                    Case Else
                        Err.Raise(380, "clsFileAttrList.parse_Files-NodeName: " & oXmlNodeItm.nodeName)
                End Select
            Next

        Catch ex As Exception
            LogError(Err.Number, 0, 0, "clsFileAttrList.parse_Folders " & Err.Source, Erl(), Err.Description, True)
        End Try
    End Sub
End Class
