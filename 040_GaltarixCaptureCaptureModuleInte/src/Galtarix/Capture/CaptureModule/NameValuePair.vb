' Stores one name and one string value for the SDK name/value interface and checks neither of
' them.
Imports Galtarix.Capture.CaptureModule.InteropServices
Namespace Global.Galtarix.Capture.CaptureModule
	''' <exclude/>
	Public Class NameValuePair
		Implements Capture.SDK.Data.INameValuePair
		Private m_strName As String
		Private m_oValue As String

		''' <summary>
		''' The parameterless form starts both fields as empty strings rather than Nothing.
		''' </summary>
		Public Sub New()
			m_strName = ""
			m_oValue = ""
		End Sub
		
		''' <summary>
		''' Nothing passed here is kept as it is, so Name or Value can read back as Nothing.
		''' </summary>
		Public Sub New(ByVal strName As String, ByVal strValue As String)
			m_strName = strName
			m_oValue = strValue
		End Sub
		
		Public Property Name() As String Implements Capture.SDK.Data.INameValuePair.Name
			Get
				Return m_strName
			End Get
			Set (ByVal Value As String)
                m_strName = Value
            End Set
        End Property

		
        Public Property Value() As String Implements Capture.SDK.Data.INameValuePair.Value
			Get
				Return m_oValue
			End Get
			Set (ByVal Value As String)
                m_oValue = Value
            End Set
        End Property
		
	End Class

End Namespace
