' Parses one file element's XML attributes into read-only values: full path, relative name, last
' update as text and as a date, size and preserved path. One leading backslash is removed from the
' relative name and the preserved path. The bare file name is whatever follows the last backslash.
' Any parse error is logged and swallowed, so fields set before the failure keep their new values
' and the rest keep their old ones.
Option Strict Off
Option Explicit On
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.CaptureSS.ACWF.Comp_Renletec_Classes.AcComp

Public Class XmlFileElement
	Private Const THIS_FILE As String = "XmlFileElement"
	
	Const cm_strFile As String = "File"
	Const cm_strFullPath As String = "FullPath"
	Const cm_strName As String = "Name"
	Const cm_strLastUpdate As String = "LastUpdate"
	Const cm_strSize As String = "Size"
	Const cm_strPreservedPath As String = "PreservedPath"
	
	Private m_strFullPath As String
	Private m_strName As String
	''' <summary>
	''' Filled from the Name attribute; Name itself holds only the last path segment.
	''' </summary>
	Private m_strRelativePath As String
	Private m_strLastUpdate As String
	Private m_dtlastUpdate As DateTime
	''' <summary>
	''' Holds an Integer. Under Option Strict Off the attribute string is converted on assignment,
	''' and Size converts it back to text.
	''' </summary>
	Private m_strSize As Integer
	Private m_strPreservedPath As String
	
	Public Sub SetXmlString(ByVal strXML As String)
		Try
			Dim oDoc As New Galtarix.RENLETEC.Xml.DataElement
			Dim lStart As Short
			
			oDoc.SetXmlString(strXML)
			
			m_strFullPath = oDoc.GetStringAttribute(cm_strFullPath)
			m_strRelativePath = oDoc.GetStringAttribute(cm_strName)
			' Only one leading backslash is removed, so "\\a" becomes "\a".
			If (Left(m_strRelativePath, 1) = "\") Then
				m_strRelativePath = Right(m_strRelativePath, Len(m_strRelativePath) - 1)
			End If
			' For "Batch\Images\p1.tif" lStart is 13, and the name is the last 19 - 13 = 6
			' characters, "p1.tif". With no backslash, lStart is 0 and the whole string is kept.
			lStart = InStrRev(m_strRelativePath, "\")
			m_strName = Right(m_strRelativePath, Len(m_strRelativePath) - lStart)
			m_strLastUpdate = oDoc.GetStringAttribute(cm_strLastUpdate)
			m_dtlastUpdate = KfxDateTimeParser.TryParse(m_strLastUpdate)
			' A non-numeric Size throws here, so PreservedPath is not updated for that call.
			m_strSize = oDoc.GetStringAttribute(cm_strSize)
			m_strPreservedPath = oDoc.GetStringAttribute(cm_strPreservedPath)
			If (Left(m_strPreservedPath, 1) = "\") Then
				m_strPreservedPath = Right(m_strPreservedPath, Len(m_strPreservedPath) - 1)
			End If
			
		Catch
			LogError(Err.Number, 0, 0, "XmlFileElement.SetXmlString", Erl, Err.Description, True)
		End Try
		
	End Sub
	
	Public ReadOnly Property FullPath() As String
		Get
			FullPath = m_strFullPath
		End Get
	End Property
	
	Public ReadOnly Property Name() As String
		Get
			Name = m_strName
		End Get
	End Property
	
	Public ReadOnly Property RelativePath() As String
		Get
			RelativePath = m_strRelativePath
		End Get
	End Property
	
	Public ReadOnly Property LastUpdateString() As String
		Get
			LastUpdateString = m_strLastUpdate
		End Get
	End Property
	
	Public ReadOnly Property LastUpdate() As System.DateTime
		Get
			LastUpdate = m_dtlastUpdate
		End Get
	End Property
	
	Public ReadOnly Property Size() As String
		Get
			Size = m_strSize
		End Get
	End Property
	
	Public ReadOnly Property PreservedPath() As String
		Get
			PreservedPath = m_strPreservedPath
		End Get
	End Property
	
End Class
