Imports Galtarix.TAPCommon.TAPLib

Partial Public Class Release
    ''' <summary>
    ''' The release data of the document being released; ReleaseDoc sets it for each document.
    ''' </summary>
    Private m_oReleaseData As IReleaseDataNet
End Class
