''' <summary>
''' Splits a storage folder path into a static root and a dynamic remainder; a non-empty remainder
''' always ends in a backslash and never starts with one. The split is rebuilt whenever FolderPath
''' or StaticFolder is set. With no stored static part, the whole path is dynamic. If the path
''' starts with the stored static part, the rest is dynamic, so static C:\data with path C:\data\in
''' gives in\. Otherwise the static part becomes the text before the first backslash, or before the
''' backslash after the server name for a UNC path. For example, \\server\share\docs gives static
''' \\server and dynamic share\docs\, unless the StaticFolder setter passed an explicit value.
''' StaticFolder stores a value, with trailing backslashes removed, only while none is stored, and
''' an empty FolderPath clears it. The constructor sets StaticFolder before FolderPath, so the split
''' happens on the FolderPath assignment. Clone builds a new item from the current values.
''' </summary>
Public Class StorageFolderItem
    Implements ICloneable

    Private _dynamicFolder As String
    Private _folderPath As String
    Private _staticFolder As String

    Public Property IsDefaultFolderSetting() As Boolean

    Public Property StaticFolder() As String
        Get
            Return _staticFolder
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(_staticFolder) Then
                'remove last '\'
                Do While value.EndsWith("\")
                    value = value.Remove(value.Length - 1)
                Loop

                _staticFolder = value
            End If

            _dynamicFolder = BuildDynamicFolderPath(value)
        End Set
    End Property

    Public Property FolderPath() As String
        Get
            Return _folderPath
        End Get
        Set(ByVal value As String)
            _folderPath = value
            If String.IsNullOrEmpty(value) Then
                _staticFolder = String.Empty
            End If
            _dynamicFolder = BuildDynamicFolderPath()
        End Set
    End Property

    Public Property Seperator() As String

    Public ReadOnly Property DynamicFolder() As String
        Get
            Return _dynamicFolder
        End Get
    End Property

    Public Sub New(ByVal folderPath As String, ByVal staticFolder As String, ByVal seperator As String)
        If String.IsNullOrEmpty(folderPath) Then
            Me.StaticFolder = String.Empty
            Me.FolderPath = String.Empty
            Me.IsDefaultFolderSetting = False
            Me.Seperator = seperator
            _dynamicFolder = String.Empty
        Else
            Me.StaticFolder = staticFolder
            Me.FolderPath = folderPath
            Me.IsDefaultFolderSetting = False
            Me.Seperator = seperator
            _dynamicFolder = BuildDynamicFolderPath()
        End If
    End Sub

    Private Function BuildDynamicFolderPath(Optional ByVal strStaticFolder As String = "") As String
        If String.IsNullOrEmpty(_folderPath) Then
            Return String.Empty
        End If

        Dim strFolder As String = _folderPath, strStatic As String = _staticFolder
        If Not String.IsNullOrEmpty(strStatic) Then
            If FolderPath.StartsWith(strStatic) Then
                strFolder = FolderPath.Substring(strStatic.Length)
                If Not String.IsNullOrEmpty(strStaticFolder) Then
                    _staticFolder = strStaticFolder
                End If
            Else
                Dim iEndIndex As Integer = -1
                If FolderPath.StartsWith("\\") Then
                    iEndIndex = FolderPath.IndexOf("\", 3)
                    If iEndIndex = -1 Then
                        iEndIndex = FolderPath.Length
                    End If
                Else
                    iEndIndex = FolderPath.IndexOf("\", 0)
                    If iEndIndex = -1 Then
                        iEndIndex = FolderPath.Length
                    End If
                End If
                strStatic = FolderPath.Substring(0, iEndIndex)
                strFolder = FolderPath.Substring(strStatic.Length)
                If Not String.IsNullOrEmpty(strStaticFolder) Then
                    _staticFolder = strStaticFolder
                Else
                    _staticFolder = strStatic
                End If
            End If
        End If

        If strFolder.StartsWith("\") Then
            strFolder = strFolder.Substring(1)
        End If

        If Not String.IsNullOrEmpty(strFolder) AndAlso Not strFolder.EndsWith("\") Then
            strFolder &= "\"
        End If

        Return strFolder
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        Return New StorageFolderItem(Me.FolderPath, Me.StaticFolder, Me.Seperator)
    End Function
End Class
