Imports System.IO
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.Xml.Export.ConnectorInterface

''' <summary>
''' This is the TabBase derived backend for the general settings of the release connector.
''' </summary>
Public Class TabGeneral
    Inherits TabBase

    Public Sub New(ByVal connector As IConnector, ByVal setupData As IReleaseSetupDataNet)
        MyBase.New(connector, setupData)
    End Sub

    ''' <summary>
    ''' IS BLL Module: method to initialize the new release connector backend data. This method is IS midificable.
    ''' </summary>
    ''' <remarks>
    ''' This method is for defining the initial values of the new release connector backend data when the user opens a new project.
    ''' </remarks>
    Public Overrides Sub Init()
        Backend.WorkingFolder = GetDefaultReleaseWorkingFolder()
    End Sub

    Friend Function GetDefaultReleaseWorkingFolder() As String
        ' When the common application data path resolves empty, the temp path is used instead.
        If System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) <> "" Then
            Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Galtarix"
        Else
            Return System.IO.Path.GetTempPath()
        End If
    End Function

    ''' <summary>
    ''' IS BLL Module: method to save the setup data into the IS release setup data. This method is IS midificable.
    ''' </summary>
    ''' <remarks>
    ''' This method is for saving the IS setup data into the IS release setup data when the release application is terminated.
    ''' </remarks>
    Public Overrides Sub Save()
        m_oSetupData.ImageFilePath = Backend.WorkingFolder
        ' CInt(True) is -1 in Visual Basic. LoadData treats any nonzero value as set.
        m_oSetupData.SkipFirstPage = CInt(Backend.IsSkipFirstPage)
        ' Stored as the text "True" or "False". LoadData reads skip-first-page from the integer,
        ' not from this property.
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Image Skip first page", CStr(IIf(Backend.IsSkipFirstPage, "True", "False")))
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Skip Exporting empty index values", CStr(IIf(Backend.IsSkipExportingEmptyIndexFieldValues, "True", "False")))
    End Sub

    ''' <summary>
    ''' IS BLL Module: method to load the setup data from the IS UI controls. This method is IS midificable.
    ''' </summary>
    ''' <remarks>
    ''' This method is for loading the IS setup data into the IS UI controls when the release application is launched.
    ''' </remarks>
    Public Overrides Sub LoadData()
        If Not String.IsNullOrEmpty(m_oSetupData.ImageFilePath) Then
            Backend.WorkingFolder = m_oSetupData.ImageFilePath
        Else
            Backend.WorkingFolder = GetDefaultReleaseWorkingFolder()
        End If

        Backend.IsSkipFirstPage = m_oSetupData.SkipFirstPage <> 0

        ' The comparison is case-sensitive. Any other value, including a missing property, loads
        ' as False.
        If "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Skip Exporting empty index values") Then
            Backend.IsSkipExportingEmptyIndexFieldValues = True
        Else
            Backend.IsSkipExportingEmptyIndexFieldValues = False
        End If
    End Sub

    ''' <summary>
    ''' IS BLL Module: method to verify the form release controls and data. This method is IS midificable.
    ''' </summary>
    ''' <remarks>
    ''' This method is for verify the form release controls and data before saving the IS setup data into the IS release setup data or launching the release connector.
    ''' </remarks>
    Public Overrides Sub VerifyData()
        ' Surrounding blanks and trailing backslashes are removed and written back, so "C:\Out\ "
        ' becomes "C:\Out".
        Backend.WorkingFolder = Backend.WorkingFolder.Trim.TrimEnd("\"c)

        If Backend.WorkingFolder.Length = 0 Then
            Throw New ReleaseWorkingFolderInvalidException(My.Resources.ReleaseWorkingRequired)
        End If

        If Not Directory.Exists(Backend.WorkingFolder) Then
            If MessageBox.Show(String.Format(My.Resources.WantToCreateDirectory, Backend.WorkingFolder), My.Resources.ConnectorName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                Try
                    Directory.CreateDirectory(Backend.WorkingFolder)
                Catch ex As Exception
                    Throw New ReleaseWorkingFolderInvalidException(String.Format(My.Resources.InvalidPath, Backend.WorkingFolder))
                End Try
            Else
                ' Declining to create the folder still fails verification, with an empty message.
                Throw New ReleaseWorkingFolderInvalidException(String.Empty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False for empty or space-only text and for any character with code 0 to 32 or 141,
    ''' 143, 144 or 160. Any exception is logged and also returns False.
    ''' </summary>
    Public Function IsPrintableCharacters(ByVal strText As String) As Boolean
        Dim i As Short
        Dim nValue As Short

        Try
            strText = Trim(strText)
            If Not String.IsNullOrEmpty(strText) Then
                For i = 1 To CShort(Len(strText))
                    nValue = CShort(Asc(Mid(strText, i, 1)))
                    If (nValue >= 0 And nValue <= 32) Or nValue = 141 Or nValue = 143 Or nValue = 144 Or nValue = 160 Then
                        Return False
                    End If
                Next

                Return True
            End If

            Return False

        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
            Return False
        End Try

    End Function
End Class
