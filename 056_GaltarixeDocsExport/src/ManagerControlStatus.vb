''' <summary>
''' Tracks named groups of items and which items within a group have finished processing. Each group
''' and item name is trimmed and upper-cased, and a pair is stored as one "GROUP;ITEM" string.
''' StartProcess lets the first registered item of a group become its leader, so only one item in a
''' group proceeds at a time. FinishIem appends "*ITEM" markers to the leader's entry.
''' IsFinishProcessed clears the leader once the marker count catches up with the group's item
''' count, and ForceFinishProcessed clears it unconditionally.
''' </summary>
Public Class ManagerControlStatus
    Private m_oGroupNameList As List(Of String)
    Private m_oControlNameList As List(Of String)
    ''' <summary>
    ''' Each entry starts as the leader's "GROUP;ITEM" key and grows to "GROUP;ITEM*X*Y" as items
    ''' finish. There is at most one entry per group prefix.
    ''' </summary>
    Private m_oGroupProcessingLeader As List(Of String)

    Public Sub New()
        m_oGroupNameList = New List(Of String)()
        m_oControlNameList = New List(Of String)()
        m_oGroupProcessingLeader = New List(Of String)()
    End Sub
    Public Sub RegisterGroup(ByVal strControlGroup As String)
        Dim strKey As String = strControlGroup.Trim.ToUpper()
        If (Not m_oGroupNameList.Contains(strKey)) Then
            m_oGroupNameList.Add(strKey)
        End If
    End Sub
    Public Sub UnRegisterGroup(ByVal strControlGroup As String)
        Dim strKey As String = strControlGroup.Trim.ToUpper()
        If (m_oGroupNameList.Contains(strKey)) Then
            ' Removes every item registered under this group by matching the "GROUP;" prefix.
            Dim oList = (From oItem As String In m_oControlNameList Where oItem.StartsWith(strKey + ";")).ToList()
            If Not (oList Is Nothing) Then
                For Each strItem As String In oList
                    m_oControlNameList.Remove(strItem)
                Next
            End If
            m_oGroupNameList.Remove(strKey)
        End If
    End Sub
    Public Sub RegisterItem(ByVal strControlItem As String, ByVal strControlGroup As String)
        Dim strKey As String = strControlGroup.Trim.ToUpper() + ";" + strControlItem.Trim.ToUpper()
        If (Not m_oControlNameList.Contains(strKey)) Then
            ' Item names must be unique across all groups. Registering "A" in group G2 after
            ' "G1;A" exists throws, while registering it again in G1 does nothing.
            If (m_oControlNameList.Any(Function(oItem) oItem.EndsWith(";" + strControlItem.Trim.ToUpper()))) Then
                Throw New DuplicateNameException(String.Format(My.Resources.Resources.CONTROL_EXISTED, strControlItem))
            End If
            m_oControlNameList.Add(strKey)
        End If
    End Sub
    Public Sub UnRegisterItem(ByVal strControlItem As String, ByVal strControlGroup As String)
        Dim strKey As String = strControlGroup.Trim.ToUpper() + ";" + strControlItem.Trim.ToUpper()
        If (m_oControlNameList.Contains(strKey)) Then
            m_oControlNameList.Remove(strKey)
        End If
    End Sub
    ''' <summary>
    ''' Registers only the container's direct children by Name, not deeper descendants. A duplicate
    ''' name in another group throws partway through, leaving earlier children registered.
    ''' </summary>
    Public Sub RegisterAllSubItems(ByVal oControlContainer As Control, ByVal strControlGroup As String)

        If oControlContainer.HasChildren Then
            For Each oControl As Control In oControlContainer.Controls
                Me.RegisterItem(oControl.Name, strControlGroup)
            Next
        End If
    End Sub

    Public Function StartProcess(ByVal strControlGroup As String, ByVal strControlItem As String) As Boolean
        Dim strPrefix As String = strControlGroup.Trim.ToUpper + ";"
        Dim strKey As String = strPrefix + strControlItem.Trim.ToUpper()
        If (Not m_oControlNameList.Contains(strKey)) Then Throw New InvalidConstraintException(String.Format(My.Resources.Resources.ITEM_NOTEXIST_IN_GROUP, strControlItem, strControlGroup))
        ' Any existing leader entry for this group, including one for the same item, makes the
        ' call return False.
        Dim oItem As String = (From oTempItem As String In m_oGroupProcessingLeader Where oTempItem.StartsWith(strPrefix)).FirstOrDefault()
        If (String.IsNullOrEmpty(oItem)) Then
            m_oGroupProcessingLeader.Add(strKey)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function FinishIem(ByVal strControlGroup As String, ByVal strControlItem As String) As Boolean
        Dim strPrefix As String = strControlGroup.Trim.ToUpper + ";"
        Dim strKey As String = "*" + strControlItem.Trim.ToUpper()
        Dim strProcessingGroup As String = (From oTempItem As String In m_oGroupProcessingLeader _
                       Where oTempItem.StartsWith(strPrefix)).FirstOrDefault()
        If (String.IsNullOrEmpty(strProcessingGroup)) Then
            Return False
        Else
            ' Each item is recorded once: Skip(1) ignores the leader part and checks only the
            ' markers already appended. The entry is removed and re-added because strings in the
            ' list can't be changed in place.
            If (Not strProcessingGroup.Split("*"c).Skip(1).Contains(strControlItem.Trim.ToUpper())) Then
                m_oGroupProcessingLeader.Remove(strProcessingGroup)
                strProcessingGroup = strProcessingGroup + strKey
                m_oGroupProcessingLeader.Add(strProcessingGroup)
            End If
            Return True
        End If
    End Function

    Public Function IsFinishProcessed(ByVal strControlGroup) As Boolean
        Dim strPrefix As String = strControlGroup.Trim.ToUpper
        Dim oList = From oItem As String In m_oControlNameList _
                    Where oItem.StartsWith(strPrefix + ";")

        Dim strProcessingGroup As String = (From oTempItem As String In m_oGroupProcessingLeader _
                                                   Where oTempItem.StartsWith(strPrefix + ";")).FirstOrDefault()

        If (String.IsNullOrEmpty(strProcessingGroup)) Then Return True

        Dim strListItem As String() = strProcessingGroup.Split("*"c)

        ' The split length is one plus the number of markers. For a group with two registered
        ' items, the entry "G;A*B" splits into 2 parts, matches the count of 2, and is removed so
        ' the group can start again.
        If (oList.Count() = strListItem.Length) Then
            m_oGroupProcessingLeader.Remove(strProcessingGroup)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ForceFinishProcessed(ByVal strControlGroup) As Boolean
        Dim strPrefix As String = strControlGroup.Trim.ToUpper
        Dim oList = From oItem As String In m_oControlNameList _
                    Where oItem.Contains(strPrefix + ";")

        Dim strProcessingGroup As String = (From oTempItem As String In m_oGroupProcessingLeader _
                                                   Where oTempItem.StartsWith(strPrefix + ";")).FirstOrDefault()

        ' With no leader there is nothing to clear, and the result is True in both branches.
        If (String.IsNullOrEmpty(strProcessingGroup)) Then Return True

        m_oGroupProcessingLeader.Remove(strProcessingGroup)
        Return True
    End Function

End Class
