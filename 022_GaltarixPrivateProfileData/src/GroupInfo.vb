Option Explicit On
Option Strict On

Imports System
Imports System.DirectoryServices

''' <summary>
''' One group record, filled from a network DB row, a domain group or a local net group. Only
''' CopyADGroup, CopyNetGroup or the Domain setter attach a domain.
''' </summary>
Public Class GroupInfo
	Implements IProfile

#Region "Members"

	' Group members
	Private mPrimaryKey As Integer
	Private MName As String
	Private mDescription As String
	Private mReadOnly As Boolean
	Private m_bLinked As Boolean
	Private m_lDomainID As Integer
	Private m_oDomain As DomainInfo
	Private m_strSID As String
	Private m_lTimeOut As Integer

#End Region

#Region "Public Functions"

	''' <summary>
	''' Returns true if the group is the 'Everyone' group (primary key 2).
	''' </summary>
	''' <returns>true if everyone group, false otherwise</returns>
	Public Function IsEveryOneGroup() As Boolean
		Return mPrimaryKey = 2
	End Function

	''' <summary>
	''' CopyADGroup and CopyNetGroup also set key 0, so groups read from a domain report true
	''' here until a key is assigned.
	''' </summary>
	Public Function IsNoneGroup() As Boolean
		Return mPrimaryKey = 0
	End Function

#End Region

#Region "Properties"


	''' <summary>
	''' Primary key of the group row in network DB.
	''' </summary>
	Public Property PrimaryKey() As Integer Implements IProfile.PrimaryKey
		Get
			Return mPrimaryKey
		End Get
		Set
			mPrimaryKey = Value
		End Set
	End Property

	''' <summary>
	''' With a domain, the getter returns "DOM\Scanners" for domain "DOM" and name "Scanners".
	''' The setter stores only the raw name, so writing the getter's result back would add the
	''' prefix twice.
	''' </summary>
	Public Property Name() As String Implements IProfile.Name
		Get
			Dim sGroupName As String
			If m_oDomain Is Nothing Then
				sGroupName = MName
			Else
				sGroupName = String.Format("{0}\{1}", m_oDomain.Name, MName)
			End If

			Return sGroupName
		End Get
		Set
			MName = Value
		End Set
	End Property

	''' <summary>
	''' The actual (raw) name of the group in the database.
	''' </summary>
	Friend ReadOnly Property RawName As String
		Get
			Return MName
		End Get
	End Property

	''' <summary>
	''' Detail description for the group.
	''' </summary>
	Public Property Description As String Implements IProfile.Description
		Get
			Return mDescription
		End Get
		Set
			mDescription = Value
		End Set
	End Property

	''' <summary>
	''' If true, then group cannot be modified (system groups).
	''' </summary>
	Public Property IsReadOnly As Boolean Implements IProfile.IsReadOnly
		Get
			Return mReadOnly
		End Get
		Set
			mReadOnly = Value
		End Set
	End Property

	''' <summary>
	''' Timeout value for the group.
	''' </summary>
	Public Property TimeOut() As Integer Implements IProfile.TimeOut
		Get
			Return m_lTimeOut
		End Get
		Set
			m_lTimeOut = Value
		End Set
	End Property

	''' <summary>
	''' If true, the group is linked to an AD group.
	''' </summary>
	Public Property Linked() As Boolean Implements IProfile.Linked
		Get
			Return m_bLinked
		End Get
		Set
			m_bLinked = Value
		End Set
	End Property

	''' <summary>
	''' If linked group, this is the ID of the AD domain, 0 otherwise.
	''' </summary>
	Public Property DomainID As Integer
		Get
			Return m_lDomainID
		End Get
		Set
			m_lDomainID = Value
		End Set
	End Property

	''' <summary>
	''' If linked group, this is the domain, Nothing otherwise.
	''' </summary>
	Public Property Domain As DomainInfo
		Get
			Return m_oDomain
		End Get
		Set
			m_oDomain = Value
		End Set
	End Property

	''' <summary>
	''' If linked group or has everyone setup, this will be a string starting 
	''' with '!S-'; otherwise, null.
	''' </summary>
	Public Property SID() As String
		Get
			Return m_strSID
		End Get
		Set
			m_strSID = Value
		End Set
	End Property

	Public ReadOnly Property Connected As Boolean
		Get
			' False when there is no domain; DomainInfo.Connected is only read when a domain
			' exists.
			Return m_oDomain Is Nothing = False AndAlso m_oDomain.Connected = True
		End Get
	End Property

	''' <summary>
	''' String for the link type.
	''' </summary>
	Public ReadOnly Property LinkType As String Implements IProfile.LinkType
		Get
			Dim sLabel As String

			' A row with a DomainID but no Domain object, as CopyGroupRow leaves it, takes the
			' else branch. It shows as "Disconnected Group" until Domain is assigned.
			If m_lDomainID = 0 And m_oDomain Is Nothing Then

				If IsReadOnly = True Then
					sLabel = "Built-in Group"
				Else
					sLabel = "Normal Group"
				End If
			Else
				If Connected = True Then
					sLabel = "Linked Group"
				Else
					sLabel = "Disconnected Group"
				End If
			End If

			Return sLabel
		End Get
	End Property

	''' <summary>
	''' This is a unique identifier for this group.  It is in the form 
	''' "(domain) sid" or just "sid" (for local groups).
	''' </summary>
	Public ReadOnly Property UniqueID As String
		Get
			Dim sUniqueID As String

			' With domain "DOM" and SID "X" this gives "(DOM) X". If SID is Nothing, the
			' result is Nothing without a domain or "(DOM) " with one.
			If m_oDomain Is Nothing = True Then
				sUniqueID = SID
			Else
				sUniqueID = String.Format("({0}) {1}", m_oDomain.Name, SID)
			End If

			Return sUniqueID
		End Get
	End Property

#End Region

#Region "Friend (Internal) Functions"

	''' <summary>
	''' Copies the data from a BCDBCom group records into this record.
	''' </summary>
	''' <param name="oGroupRow">Group record</param>
	''' <remarks></remarks>
	Friend Sub CopyGroupRow(ByRef oGroupRow As BCDBCom.IGroupRow)

		mPrimaryKey = oGroupRow.ProfilePrimaryKey
		MName = oGroupRow.Name
		mDescription = oGroupRow.Description
		mReadOnly = oGroupRow.ReadOnly
		m_bLinked = oGroupRow.Linked
		' Only DomainID is kept from the row. The caller must set Domain before Name,
		' Connected or UniqueID reflect the domain.
		m_oDomain = Nothing
		m_lDomainID = oGroupRow.DomainID
		m_strSID = oGroupRow.SID
		m_lTimeOut = oGroupRow.TimeOut
	End Sub

	''' <summary>
	''' Copies the data from an ADGroup class into this record.
	''' </summary>
	''' <param name="oDomainInfo">Domain record</param>
	''' <param name="oADGroup">Group record from ASDOject</param>
	''' <remarks></remarks>
	Friend Sub CopyADGroup(ByRef oDomainInfo As DomainInfo,
	  ByRef oADGroup As PlatSDK.NetUser)

		' A domain group has no DB row yet, so it gets key 0, is not linked and has DomainID 0
		' even though Domain is set.
		mPrimaryKey = 0
		MName = oADGroup.Name
		mReadOnly = False
		m_bLinked = False
		m_lDomainID = 0
		m_lTimeOut = 0
		m_oDomain = oDomainInfo
		m_strSID = oADGroup.SID
		mDescription = oADGroup.Description
	End Sub

	Friend Sub CopyNetGroup(ByRef oDomainInfo As DomainInfo,
	  ByRef oNetGroup As PlatSDK.NetGroup)

		mPrimaryKey = 0
		MName = oNetGroup.Name
		mDescription = oNetGroup.Description
		mReadOnly = False
		m_bLinked = False
		m_lDomainID = 0
		m_lTimeOut = 0
		m_oDomain = oDomainInfo
		' The net group supplies no SID, so one is built from its name.
		m_strSID = SharedMethods.FormatLocalSID(oNetGroup.Name)
	End Sub

#End Region

	Public Overrides Function ToString() As String
		Return Name
	End Function

End Class
