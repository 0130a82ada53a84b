Imports Galtarix.TAPCommon.TAPLib

' The release data that Release and Login (release mode) read.
Partial Public Class Release
    Private m_oReleaseData As IReleaseDataNet
End Class

Partial Public Class Login
    Private m_oReleaseData As IReleaseDataNet
End Class
