''' <summary>
''' Wraps a collection of users from the underlying API for COM clients, who see it only through
''' IUsers and IEnumerable because no class interface is generated. Code in the same assembly
''' creates it and writes the API object into ApiInterface, which passes it to a private
''' Implementation helper. Item and Count read through that helper, each Item call wraps its result
''' in a new User, and Dispose releases the helper.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.ProgId("CaptureAdminModule.Users"),
 System.Runtime.InteropServices.Guid("646AB5FB-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)>
Public Class Users
    Implements IUsers
    Implements System.Collections.IEnumerable
    Implements System.IDisposable


   Friend Sub New()
      MyBase.New()
      m_oImplementation = New Implementation()
   End Sub

   Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
      Set(ByVal Value As Galtarix.Kacui.IOleApiBase)

         m_oImplementation.ApiInterface = Value

      End Set
   End Property

   Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IUser

      Get
         Dim oUser As User = Nothing
         Dim vnt As Object = m_oImplementation.Item(vntIndexKey)
         Dim oApiBase As Galtarix.Kacui.IOleApiBase = Nothing
         ' Item returns Nothing when the raw value does not convert to an API object. Otherwise a
         ' fresh User wraps it, so two reads of the same index give two distinct wrappers.
         If m_oImplementation.ConvertObjectToOleApiBase(vnt, oApiBase, False) Then
            oUser = New User()
            oUser.ApiInterface = oApiBase
         End If

         Return oUser
      End Get
   End Property

   Public ReadOnly Property Count() As Integer Implements IUsers.Count
      Get
         Return m_oImplementation.Count()
      End Get
   End Property

   Public Function GetEnumerator() As System.Collections.IEnumerator Implements IUsers.GetEnumerator

      ' Enumeration takes a snapshot by reading Item(1) through Item(Count) into a new VB
      ' Collection. Indexes here are therefore 1-based, a Count of 0 yields an empty enumerator,
      ' and later changes are not seen.
      Dim nCount As Integer = Me.Count
      Dim oCollection As New Microsoft.VisualBasic.Collection()
      For i As Integer = 1 To nCount
         oCollection.Add(Item(i))
      Next i
      Return oCollection.GetEnumerator

   End Function

#Region "IEnumerable Members"

   Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

      Return GetEnumerator()

   End Function

#End Region

#Region "IDisposable Support"
   Public Sub Dispose() Implements IDisposable.Dispose

      If Not m_bDisposed Then
         Dispose(True)
         System.GC.SuppressFinalize(Me)
      End If

   End Sub

   Private Sub Dispose(ByVal bDisposing As Boolean)

      If Not m_bDisposed Then
         If bDisposing Then
            ' The empty Using block disposes m_oImplementation at End Using.
            Using m_oImplementation

            End Using
         End If
      End If
      ' This flag is set after the first call, so later Dispose calls do nothing.
      m_bDisposed = True

   End Sub

#End Region

#Region "Fields"
   Private m_oImplementation As Implementation
   Private m_bDisposed As Boolean = False

#End Region

End Class
