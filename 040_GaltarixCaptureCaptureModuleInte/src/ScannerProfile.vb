' Exposes scanner profiles to COM clients as a read-only collection of name holders.
' ScannerProfiles forwards to an Implementation object that is bound to an API interface, which
' the host sets through ApiInterface. Reading an item fetches one value and copies it into a new
' ScannerProfile. Once the collection is disposed, every public member of it throws
' ObjectDisposedException.
Imports System.Runtime.InteropServices

#Region "Scanner Profile object"
''' <exclude />
''' <Summary>
''' Scanner Profile object
''' </Summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.ScannerProfile")> <Guid("F797DC75-EB60-11E1-9374-005056C00008")> _
Public Class ScannerProfile
    Implements IScannerProfile
    Private m_Name As String

    ''' <exclude />
    Public Property Name() As String Implements IScannerProfile.Name
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    ''' <summary>
    ''' This constructor is Friend, so COM and outside code cannot create profiles; they come from
    ''' ScannerProfiles.Item.
    ''' </summary>
    Friend Sub New()
    End Sub

End Class
#End Region

#Region "Scanner Profiles collection object"
''' <exclude />
''' <Summary>
''' Scanner Profiles Collection Object
''' </Summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.ScannerProfiles")> <Guid("F797DC77-EB60-11E1-9374-005056C00008")> _
Public Class ScannerProfiles
    Implements IScannerProfiles, System.Collections.IEnumerable, System.IDisposable
    ''' <summary>
    ''' Every read goes through this object, which this class creates in its constructor and
    ''' disposes in Dispose.
    ''' </summary>
    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <exclude />
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IScannerProfile
        Get
            ThrowErrorIfDisposed()
            Dim oProfile As New ScannerProfile
            ' Each call builds a new profile from a single fetch with id 51. Setting Name on the
            ' result changes only that object and never the source.
            Dim oProp As Object = m_oImplementation.IndexedValue(51, vntIndexKey)
            oProfile.Name = CStr(oProp)
            Return oProfile
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property Count() As Integer Implements IScannerProfiles.Count
        Get
            ThrowErrorIfDisposed()
            Return m_oImplementation.Count
        End Get
    End Property

    ''' <exclude />
    Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements IScannerProfiles.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
        Dim x As Integer
        ThrowErrorIfDisposed()
        ' Takes a snapshot: every item is read up front into a VB Collection, so later changes are
        ' not seen, and a count of 0 gives an empty enumerator. The loop passes 1 through Count as
        ' keys.
        Dim colEnum As New Microsoft.VisualBasic.Collection
        Dim nCount As Integer = Me.Count
        For x = 1 To nCount
            Dim oItem As IScannerProfile = Me.Item(x)
            colEnum.Add(oItem)
        Next x
        Return colEnum.GetEnumerator
    End Function

#Region "Dispose implementation for ScannerProfiles"
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("ScannerProfiles")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                If Not (IsNothing(m_oImplementation)) Then
                    ' An empty Using block disposes the Implementation at End Using.
                    Using m_oImplementation
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        ' The flag is set outside the checks, so the object counts as disposed after any call,
        ' including one where bDisposing is False.
        m_bDisposed = True
    End Sub
#End Region

End Class
#End Region
