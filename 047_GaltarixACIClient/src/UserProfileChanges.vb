' Reconciles the user and group profiles stored in the database with those listed in an XML file,
' then removes or repoints the affected rows. Initialize matches the two sides by a shared
' identifier. It sorts each database profile into a delete map when the XML lacks it, or an update
' map when the XML gives it a different ProfilePrimaryKey. PreImport deletes the group, user and
' membership rows of every listed profile. PostImport fixes their Relationships rows and re-adds
' memberships of renumbered groups, so both need Initialize to have run first.
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy

Public Class UserProfileChanges

    Private m_oKdoDatabase As IKdoDatabase
    ''' <summary>
    ''' Membership snapshot filled by InitializeDb: group key mapped to a Hashtable whose keys and
    ''' values are both the member user keys, holding only users in the key range read there.
    ''' </summary>
    Private m_oUserGroups As Hashtable
    ''' <summary>
    ''' Database user keys with no matching identifier in the XML; key and value are the same
    ''' number, so only the keys are ever read.
    ''' </summary>
    Private m_oDeleteUsers As Hashtable
    ''' <summary>
    ''' Old database user key mapped to the differing XML key found for the same identifier.
    ''' </summary>
    Private m_oUpdateUsers As Hashtable
    Private m_oDeleteGroups As Hashtable
    ''' <summary>
    ''' Old database group key mapped to the differing XML key found for the same identifier.
    ''' </summary>
    Private m_oUpdateGroups As Hashtable

    Public Sub Initialize(ByVal oKdoDatabase As IKdoDatabase, ByVal strXmlPath As String)

        m_oKdoDatabase = oKdoDatabase

        Dim oDbUsers As New Hashtable()
        Dim oDbGroups As New Hashtable()
        ' Besides filling the two local maps, InitializeDb also rebuilds m_oUserGroups, which
        ' PostImport relies on.
        InitializeDb(oKdoDatabase, oDbUsers, oDbGroups)

        Dim oXmlUsers As New Hashtable()
        Dim oXmlGroups As New Hashtable()
        InitializeXml(strXmlPath, oXmlUsers, oXmlGroups)

        Dim strIdentifier As String
        Dim lngXmlPrimaryKey As Integer
        Dim lngDbPrimaryKey As Integer

        m_oDeleteUsers = New Hashtable()
        m_oUpdateUsers = New Hashtable()

        ' Only database identifiers are visited, so profiles that exist only in the XML, and
        ' profiles whose key is unchanged, land in neither map. Example: DB x→17 and XML x→42
        ' gives m_oUpdateUsers(17)=42, while DB y→20 missing from the XML gives
        ' m_oDeleteUsers(20)=20.
        For Each strIdentifier In oDbUsers.Keys

            lngDbPrimaryKey = CType(oDbUsers.Item(strIdentifier), Integer)

            If (oXmlUsers.Contains(strIdentifier)) Then
                lngXmlPrimaryKey = CType(oXmlUsers.Item(strIdentifier), Integer)
                If (lngXmlPrimaryKey <> lngDbPrimaryKey) Then
                    m_oUpdateUsers.Add(lngDbPrimaryKey, lngXmlPrimaryKey)
                End If
            Else
                m_oDeleteUsers.Add(lngDbPrimaryKey, lngDbPrimaryKey)
            End If

        Next

        m_oDeleteGroups = New Hashtable()
        m_oUpdateGroups = New Hashtable()

        For Each strIdentifier In oDbGroups.Keys

            lngDbPrimaryKey = CType(oDbGroups.Item(strIdentifier), Integer)

            If (oXmlGroups.Contains(strIdentifier)) Then
                lngXmlPrimaryKey = CType(oXmlGroups.Item(strIdentifier), Integer)
                If (lngXmlPrimaryKey <> lngDbPrimaryKey) Then
                    m_oUpdateGroups.Add(lngDbPrimaryKey, lngXmlPrimaryKey)
                End If
            Else
                m_oDeleteGroups.Add(lngDbPrimaryKey, lngDbPrimaryKey)
            End If

        Next

    End Sub

    Public Sub PreImport()

        Dim varKey As Object

        For Each varKey In m_oUpdateGroups.Keys

            ' Rows referring to the group are removed before the Groups row itself. Renumbered
            ' groups are deleted just like dropped ones; PostImport restores their memberships
            ' under the new key from m_oUserGroups.
            m_oKdoDatabase.Execute("DELETE FROM DefaultGroup WHERE GroupProfilePrimaryKey = " & varKey, False)
            m_oKdoDatabase.Execute("DELETE FROM User_Group WHERE GroupProfilePrimaryKey = " & varKey, False)
            m_oKdoDatabase.Execute("DELETE FROM Groups WHERE ProfilePrimaryKey = " & varKey, False)

        Next

        For Each varKey In m_oDeleteGroups.Keys

            m_oKdoDatabase.Execute("DELETE FROM DefaultGroup WHERE GroupProfilePrimaryKey = " & varKey, False)
            m_oKdoDatabase.Execute("DELETE FROM User_Group WHERE GroupProfilePrimaryKey = " & varKey, False)
            m_oKdoDatabase.Execute("DELETE FROM Groups WHERE ProfilePrimaryKey = " & varKey, False)

        Next

        For Each varKey In m_oUpdateUsers.Keys

            ' Users with a new key are removed exactly like dropped users, their membership rows
            ' first.
            m_oKdoDatabase.Execute("DELETE FROM User_Group WHERE UserProfilePrimaryKey = " & varKey, False)
            m_oKdoDatabase.Execute("DELETE FROM Users WHERE ProfilePrimaryKey = " & varKey, False)

        Next

        For Each varKey In m_oDeleteUsers.Keys

            m_oKdoDatabase.Execute("DELETE FROM User_Group WHERE UserProfilePrimaryKey = " & varKey, False)
            m_oKdoDatabase.Execute("DELETE FROM Users WHERE ProfilePrimaryKey = " & varKey, False)

        Next

    End Sub

    Public Sub PostImport()

        Dim varKey As Object

        ' Users and groups share the ProfilePrimaryKey column of type-4 Relationships rows, so one
        ' statement text serves both maps.
        For Each varKey In m_oDeleteGroups.Keys
            m_oKdoDatabase.Execute(Replace("DELETE FROM Relationships WHERE RightTableType = 4 AND ProfilePrimaryKey = %old", "%old", varKey), False)
        Next

        For Each varKey In m_oDeleteUsers.Keys
            m_oKdoDatabase.Execute(Replace("DELETE FROM Relationships WHERE RightTableType = 4 AND ProfilePrimaryKey = %old", "%old", varKey), False)
        Next

        For Each varKey In m_oUpdateGroups.Keys
            ' Both placeholders are plain text replacements. For example, 17→42 yields UPDATE
            ' Relationships SET ProfilePrimaryKey = 42 WHERE RightTableType = 4 AND
            ' ProfilePrimaryKey = 17.
            m_oKdoDatabase.Execute(Replace(Replace("UPDATE Relationships SET ProfilePrimaryKey = %new WHERE RightTableType = 4 AND ProfilePrimaryKey = %old", "%old", varKey), "%new", m_oUpdateGroups.Item(varKey)), False)
        Next

        For Each varKey In m_oUpdateUsers.Keys
            m_oKdoDatabase.Execute(Replace(Replace("UPDATE Relationships SET ProfilePrimaryKey = %new WHERE RightTableType = 4 AND ProfilePrimaryKey = %old", "%old", varKey), "%new", m_oUpdateUsers.Item(varKey)), False)
        Next

        ' Within this method only the deletions remove type-4 rows, so the pass runs only when
        ' something was deleted. It sets BatchType to 0 on every batch whose ExternalBatchID no
        ' longer appears as a RightTablePrimaryKey of a type-4 row.
        If (m_oDeleteGroups.Count > 0) Or (m_oDeleteUsers.Count > 0) Then
            m_oKdoDatabase.Execute("UPDATE BatchCatalog SET BatchType=0 WHERE ExternalBatchID NOT IN " _
                    & "    (SELECT CAST(RightTablePrimaryKey AS Int) FROM Relationships WHERE RightTableType=4)", False)
        End If

        ' For each snapshot group found in m_oUpdateGroups, one User_Group row is added per
        ' captured user, carrying the group's new key. Example: snapshot 17→{1500000005,
        ' 1500000009} with update 17→42 adds (1500000005, 42) and (1500000009, 42). Groups that
        ' were only deleted are skipped, and the user key is written exactly as captured.
        Dim oUpdateRecordset As KdoRecordset = m_oKdoDatabase.OpenTableForInsert("User_Group")

        Dim intOldGroupId As Integer
        Dim strOldUserId As String
        Using rs As New KcRecordset(oUpdateRecordset)
            For Each varKey In m_oUserGroups.Keys
                If (m_oUpdateGroups.Contains(varKey)) Then
                    intOldGroupId = CType(varKey, Integer)
                    For Each strOldUserId In CType(m_oUserGroups.Item(varKey), Hashtable).Keys
                        oUpdateRecordset.AddNew()
                        oUpdateRecordset.FieldValue("UserProfilePrimaryKey") = strOldUserId
                        oUpdateRecordset.FieldValue("GroupProfilePrimaryKey") = m_oUpdateGroups.Item(intOldGroupId)
                        oUpdateRecordset.Update()
                    Next
                End If
            Next
        End Using

    End Sub

    Private Sub InitializeDb(ByVal oKdoDatabase As IKdoDatabase, _
                             ByVal oDbUsers As Hashtable, _
                             ByVal oDbGroups As Hashtable)

        'Lese gesamte Domänentabelle (in der Hoffnung, dass sie kürzer ist als die Kombination User/Domain, die man dort liest ...)
        Dim oCheck As New Hashtable
        ' DomainID → SID map that BuildIdentifierDb uses to turn each profile's DomainID into its
        ' domain SID; a repeated DomainID makes Hashtable.Add throw.
        Dim oSmallDomains As KdoCommand = oKdoDatabase.GetNewCommand("procGetDomains", Galtarix.IKdoLib.CommandType.cmdSP)
        ' Each Kdo object is wrapped in a Using block so its Kc wrapper is disposed when the block
        ' ends, even on an exception.
        Using cmdDomains As New KcCommand(oSmallDomains)
            Dim rsDomains As KdoRecordset = oSmallDomains.OpenRecordset()
            Using rsD As New KcRecordset(rsDomains)
                Do While Not rsDomains.EOF
                    oCheck.Add(rsDomains.FieldValueLong("DomainID"), rsDomains.FieldValueString("SID"))
                    rsDomains.MoveNext()
                Loop
            End Using
        End Using

        Dim cmdSmall As KdoCommand = oKdoDatabase.GetNewCommand("procGetUsers", Galtarix.IKdoLib.CommandType.cmdSP)
        Dim rsSmall As KdoRecordset

        Using cmdS As New KcCommand(cmdSmall)
            rsSmall = cmdSmall.OpenRecordset()
            Using rsS As New KcRecordset(rsSmall)
                Do While Not rsSmall.EOF
                    ' The identifier is the key, so two profiles producing the same identifier
                    ' make Hashtable.Add throw and abort Initialize.
                    oDbUsers.Add(BuildIdentifierDb(rsSmall, oCheck), rsSmall.FieldValueLong("ProfilePrimaryKey"))
                    rsSmall.MoveNext()
                Loop
            End Using
        End Using

        cmdSmall = oKdoDatabase.GetNewCommand("procGetGroups", Galtarix.IKdoLib.CommandType.cmdSP)

        Using cmdS As New KcCommand(cmdSmall)
            rsSmall = cmdSmall.OpenRecordset()
            Using rsS As New KcRecordset(rsSmall)
                Do While Not rsSmall.EOF
                    oDbGroups.Add(BuildIdentifierDb(rsSmall, oCheck), rsSmall.FieldValueLong("ProfilePrimaryKey"))
                    rsSmall.MoveNext()
                Loop
            End Using
        End Using

        Dim strSQL As String
        ' Only memberships whose user key lies strictly between 1500000000 and Integer.MaxValue
        ' are captured; both bounds are exclusive.
        strSQL = Replace(Replace("SELECT * FROM User_Group WHERE UserProfilePrimaryKey>%1 AND UserProfilePrimaryKey<%2", _
                "%1", 1500000000), _
                "%2", Integer.MaxValue)

        Dim oGroupsOrderedByGroupId As KdoRecordset = oKdoDatabase.OpenRecordset(strSQL)

        Using rsGroups As New KcRecordset(oGroupsOrderedByGroupId)
            m_oUserGroups = New Hashtable()
            Dim oOldUsersByOldGroupId As Hashtable
            Dim intOldGroupId As Integer
            Do While Not oGroupsOrderedByGroupId.EOF
                intOldGroupId = oGroupsOrderedByGroupId.FieldValueLong("GroupProfilePrimaryKey")
                ' A group's inner table is created on first sight, so the rows need not arrive
                ' grouped or ordered.
                If Not (m_oUserGroups.Contains(intOldGroupId)) Then
                    m_oUserGroups.Add(intOldGroupId, New Hashtable())
                End If
                oOldUsersByOldGroupId = CType(m_oUserGroups.Item(intOldGroupId), Hashtable)
                ' A repeated user/group pair would make the inner Add throw.
                oOldUsersByOldGroupId.Add(oGroupsOrderedByGroupId.FieldValueLong("UserProfilePrimaryKey"), oGroupsOrderedByGroupId.FieldValueLong("UserProfilePrimaryKey"))
                oGroupsOrderedByGroupId.MoveNext()
            Loop
        End Using

    End Sub

    Private Sub InitializeXml(ByVal strXmlPath As String, _
                              ByVal oXmlUsers As Hashtable, _
                              ByVal oXmlGroups As Hashtable)

        Dim delUsers As New DataElement()
        ' Loaded with ValidationType.None, so no schema check is applied to the file.
        delUsers.LoadFromFile(strXmlPath, System.Xml.ValidationType.None)

        Dim delElement As DataElement
        Dim delDomain As DataElement
        Dim oXmlDomains As New Hashtable()
        Dim oGetXmlDomain As DataElement = delUsers.FindSingleChildElementByName("Domains")
        For Each delDomain In oGetXmlDomain.FindAllChildElementsByName("Domain")
            ' Domains are keyed by their Name attribute, yet BuildIdentifierXml looks them up with
            ' a profile's DomainID attribute, so that attribute must carry the domain name.
            oXmlDomains.Add(delDomain.GetStringAttribute("Name"), delDomain.GetStringAttribute("SID"))
        Next

        Dim aXmlUsers As DataElement = delUsers.FindSingleChildElementByName("Users")

        For Each delElement In aXmlUsers.FindAllChildElementsByName("User")
            oXmlUsers.Add(BuildIdentifierXml(delElement, oXmlDomains), delElement.GetLongAttribute("ProfilePrimaryKey"))
        Next

        Dim aXmlGroups As DataElement = delUsers.FindSingleChildElementByName("Groups")

        For Each delElement In aXmlGroups.FindAllChildElementsByName("Group")
            oXmlGroups.Add(BuildIdentifierXml(delElement, oXmlDomains), delElement.GetLongAttribute("ProfilePrimaryKey"))
        Next

    End Sub

    Private Function BuildIdentifierDb(ByVal rsProfileItem As KdoRecordset, ByVal oDbDomains As Hashtable) As String

        Dim strName As String

        ' The recordset's table name picks the name column: UserID for Users, Name for any other
        ' table.
        If (rsProfileItem.Table = "Users") Then
            strName = rsProfileItem.FieldValueString("UserID")
        Else
            strName = rsProfileItem.FieldValueString("Name")
        End If

        Dim strGroupSid As String = rsProfileItem.FieldValueString("SID") 'Server
        ' An unknown DomainID makes the Hashtable return Nothing, which BuildIdentifier
        ' concatenates as an empty string.
        Dim strDomainSid As String = CType(oDbDomains.Item(rsProfileItem.FieldValueLong("DomainID")), String) 'Server

        Return BuildIdentifier(strName, strGroupSid, strDomainSid)

    End Function

    Private Function BuildIdentifierXml(ByVal delProfileItem As DataElement, ByVal oXmlDomains As Hashtable) As String

        Dim strName As String
        Dim strGroupSid As String

        ' The element name picks the attribute: UserID for User elements, Name for any other
        ' element.
        If (delProfileItem.GetElementName = "User") Then
            strName = delProfileItem.GetStringAttribute("UserID")
        Else
            strName = delProfileItem.GetStringAttribute("Name")
        End If

        strGroupSid = delProfileItem.GetStringAttribute("SID") 'Client
        Dim strDomainSid As String = CType(oXmlDomains.Item(delProfileItem.GetStringAttribute("DomainID")), String)

        Return BuildIdentifier(strName, strGroupSid, strDomainSid)

    End Function

    ''' <summary>
    ''' Both the DB and XML sides must yield the same string for one profile. An empty or Nothing
    ''' SID (Len gives 0 for both) falls back to the name. Otherwise the name is ignored and the
    ''' domain SID and SID are joined with a backslash, so domain SID D and SID S give D\S.
    ''' </summary>
    Private Function BuildIdentifier(ByVal strName As String, ByVal strSid As String, ByVal strDomainSid As String) As String

        If Len(strSid) = 0 Then
            Return strName
        Else
            Return strDomainSid & "\" & strSid
        End If

    End Function

End Class
