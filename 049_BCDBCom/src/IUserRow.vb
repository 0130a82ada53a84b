' Exposes one user profile record to COM clients as a get-only dual interface. Its members match
' IGroupRow, with UserID, UserPwd and IsTemp added.
Imports System.Runtime.InteropServices

''' <summary>
''' These attribute lines continue without underscores, which Visual Basic allows after a comma.
''' </summary>
<Guid("25d487c4-ff13-4695-b2f5-9a5263337b0a"),
  ComVisible(True),
  InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IUserRow

    ReadOnly Property ProfilePrimaryKey() As Integer
    ReadOnly Property UserID() As String
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ReadOnly Property UserPwd() As String
    ''' <summary>
    ''' The name is bracketed because ReadOnly is a keyword.
    ''' </summary>
    ReadOnly Property [ReadOnly]() As Boolean
    ReadOnly Property Linked() As Boolean
    ReadOnly Property DomainID() As Integer
    ReadOnly Property SID() As String
    ReadOnly Property IsTemp() As Boolean
    ReadOnly Property TimeOut() As Integer
End Interface
