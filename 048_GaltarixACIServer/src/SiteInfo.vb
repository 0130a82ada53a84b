' Loads the site id, name and GUID lazily from the login object's site information. Each property
' getter calls Init first. An empty GUID means the values have not been loaded, and once it is set
' the getters return the cached values without touching the database. When ThreadSafe is set,
' loading runs under a named lock with a second check inside it. Errors are not caught here and
' reach whoever read the property.
Option Strict Off
Option Explicit On

Imports Galtarix.AbsDB
Imports Galtarix.RENLETEC
Imports Galtarix.CaptureSS.ACWF.Comp_Renletec_Classes.AcComp


Public Class SiteInfo
	Private Const THIS_FILE As String = "SiteInfo"
	
	Public ReadOnly Property SiteID() As Short
		Get
			Init()
			SiteID = m_nSiteID
		End Get
	End Property
	
	Public ReadOnly Property SiteName() As String
		Get
			Init()
			SiteName = m_strSiteName
		End Get
	End Property
	
	Public ReadOnly Property SiteGUID() As String
		Get
			Init()
			SiteGUID = m_strSiteGUID
		End Get
	End Property
	
	Private m_nSiteID As Short
	Private m_strSiteName As String
	Private m_strSiteGUID As String
	
	Private Const absACISSiteInfoMutex As String = "ACI_SITEINFO_ACCESS"
	
	''' <summary>
	''' Must be set before the first property read; otherwise the first load runs without the lock.
	''' </summary>
	Private m_bThreadSafe As Boolean
	Public Property ThreadSafe() As Boolean
		Get
			ThreadSafe = m_bThreadSafe
		End Get
		Set(ByVal Value As Boolean)
			m_bThreadSafe = Value
		End Set
	End Property
	
	''' <summary>
	''' The outer check skips the lock once loaded. The inner check, made after the lock is seized,
	''' skips a reload when another thread finished loading while this one waited.
	''' </summary>
	Private Sub Init()
		Dim oACISSiteInfoMutex As Mutex = Nothing
		
		Try
			If (Len(m_strSiteGUID) = 0) Then
				'need to lock because the GetSiteInfo calls DB functions (siteinfo.xxx)
				' which are not thread-safe
				If (m_bThreadSafe) Then
					oACISSiteInfoMutex = New Mutex
					oACISSiteInfoMutex.Create(absACISSiteInfoMutex)
					oACISSiteInfoMutex.Seize(2000, 10)
				End If
				
				' If the site GUID itself comes back empty, every property read repeats the load.
				If (Len(m_strSiteGUID) = 0) Then
					'-- these should be locked since this is DB calls
					Dim absLogin As New CAbsLogin
					' Each Using block calls Dispose on its wrapper when it exits, also on an
					' exception, inner object first.
					Using disposeCAbsLogin As New Galtarix.RENLETEC.Interop.ComDisposer(absLogin)
						Dim oAbsSiteInfo As AbsSiteInfo = absLogin.SiteInfo
						Using disposeSiteDir As New Galtarix.RENLETEC.Interop.ComDisposer(oAbsSiteInfo)

							With oAbsSiteInfo
								m_nSiteID = .SiteID
								m_strSiteName = .SiteName
								m_strSiteGUID = .SiteGUID
							End With
						End Using
					End Using
				End If
			End If
			
		Finally
			If Not (oACISSiteInfoMutex Is Nothing) Then
				' The double negative means the lock is disposed only when IsSeized is True.
				If Not (oACISSiteInfoMutex.IsSeized = False) Then
					oACISSiteInfoMutex.Dispose()
				End If
			End If
		End Try
	End Sub
	
End Class
