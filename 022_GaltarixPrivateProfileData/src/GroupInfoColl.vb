Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.DirectoryServices

''' <summary>
''' This collection of GroupInfo is sorted by key (SID, or name when there is no SID).
''' </summary>
''' <remarks></remarks>
Public Class GroupInfoColl
	Inherits SortedList(Of String, GroupInfo)

#Region "Public functions"

	''' <summary>
	''' Constructor.
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Add one group with the specified data to the collection.
	''' </summary>
	''' <param name="lKey">Primary key of the group row.</param>
	''' <param name="sName">Name of the group row.</param>
	''' <param name="sDesc">Description of the group row.</param>
	''' <param name="bRdOnly">Is read-only group.</param>
	''' <param name="bLinked">Is linked group to AD.</param>
	''' <param name="lDomainID">Primary key of the AD domain.</param>
	''' <param name="strSID">SID for group.</param>
	''' <returns></returns>
	''' <remarks>Linked groups are added via CopyGroupRows(), which basically calls 
	''' AddGroup().</remarks>
	Public Function Add(lKey As Integer, sName As String, sDesc As String,
	  bRdOnly As Boolean, bLinked As Boolean,
	  lDomainID As Integer, strSID As String) As GroupInfo

		Dim oGroup As New GroupInfo

		oGroup.PrimaryKey = lKey
		' This path trims the name and description, but CopyGroupRows stores row values as
		' they are.
		oGroup.Name = Trim(sName)
		oGroup.Description = Trim(sDesc)
		oGroup.IsReadOnly = bRdOnly
		oGroup.Linked = bLinked
		oGroup.DomainID = lDomainID
		oGroup.SID = strSID

		AddGroup(oGroup)
		Return oGroup
	End Function

#End Region

#Region "Friend functions"

	''' <summary>
	''' Add one group to the collection, keyed by its SID or its raw name.
	''' </summary>
	''' <param name="oGroup"></param>
	''' <remarks></remarks>
	Friend Sub AddGroup(oGroup As GroupInfo)

		' The key is the upper-cased SID, or the upper-cased raw name without a domain prefix
		' when SID is empty. SortedList.Add throws ArgumentException on a duplicate key, so
		' same-named groups without SIDs from two domains collide.
		If (String.IsNullOrEmpty(oGroup.SID) = True) Then
			MyBase.Add(oGroup.RawName.ToUpper, oGroup)
		Else
			MyBase.Add(oGroup.SID.ToUpper, oGroup)
		End If
	End Sub

	''' <summary>
	''' Copies the data from BCDBCom group records into this record.
	''' </summary>
	''' <param name="oGroupRows">Group record</param>
	''' <remarks></remarks>
	Friend Sub CopyGroupRows(oGroupRows As Collection.IKfxCollection)

		Dim oGroup As GroupInfo

		' Each element is cast to IGroupRow, so any other element type throws
		' InvalidCastException.
		For Each oGroupRow As BCDBCom.IGroupRow In oGroupRows
			oGroup = New GroupInfo
			oGroup.CopyGroupRow(oGroupRow)
			AddGroup(oGroup)
		Next
	End Sub

	Friend Function AddADGroup(oDomainInfo As DomainInfo,
	  oADGroup As PlatSDK.NetUser) As GroupInfo

		Dim oADGroupInfo As New GroupInfo

		oADGroupInfo.CopyADGroup(oDomainInfo, oADGroup)
		AddGroup(oADGroupInfo)
		Return oADGroupInfo
	End Function

	Friend Function AddNetGroup(oDomainInfo As DomainInfo,
	  oNetGroup As PlatSDK.NetGroup) As GroupInfo

		Dim oNetGroupInfo As New GroupInfo

		oNetGroupInfo.CopyNetGroup(oDomainInfo, oNetGroup)
		AddGroup(oNetGroupInfo)
		Return oNetGroupInfo
	End Function

	''' <summary>
	''' First compares sid, ignoring case, with the SID taken from every key. If none match, it
	''' falls back to the upper-cased key, which finds groups keyed by name.
	''' </summary>
	Friend Function Lookup(sid As String) As GroupInfo

		Dim sKey As String
		Dim oGroup As GroupInfo

		oGroup = LookupSID(sid)

		If (oGroup Is Nothing = False) Then
			Return oGroup
		End If

		sKey = sid.ToUpper()

		If (ContainsKey(sKey) = True) Then
			Return Item(key:=sKey)
		Else
			Return Nothing
		End If
	End Function

	Private Function LookupSID(sid As String) As GroupInfo

		Dim strTempSID As String

		' Linear scan of all keys, so each lookup costs one GetSIDFromString call per group.
		For Each oKvp In Me

			strTempSID = oKvp.Key

			If (String.Compare(SharedMethods.GetSIDFromString(strTempSID), sid, True) = 0) Then

				Return oKvp.Value
			End If
		Next

		Return Nothing
	End Function

#End Region 'Friend functions

End Class
