Imports BCDBCom

''' <summary>
''' Holds one right's ID, name, description and deleted flag; the property setters store values
''' without any checks.
''' </summary>
Public Class RightItem
    Private mRightID As String
    Private mName As String
    Private mDescription As String
    Private mDeleted As Boolean

    Public Property RightID() As String
        Get
            Return mRightID
        End Get
        Set(ByVal value As String)
            mRightID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return mDescription
        End Get
        Set(ByVal value As String)
            mDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Deleted is only a stored flag; setting it changes nothing else in this class.
    ''' </summary>
    Public Property Deleted() As Boolean
        Get
            Return mDeleted
        End Get
        Set(ByVal value As Boolean)
            mDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Overwrites all four fields from the row, including Deleted.
    ''' </summary>
    Friend Sub CopyRightsRow(ByRef oRightsRow As RightsRow)
        ' Values are copied straight from the row with no null checks, so a Nothing row raises
        ' NullReferenceException here.
        mRightID = oRightsRow.RightID
        mName = oRightsRow.Name
        mDescription = oRightsRow.Description
        mDeleted = oRightsRow.Deleted
    End Sub
End Class
