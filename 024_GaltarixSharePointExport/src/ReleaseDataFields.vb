Imports Galtarix.TAPCommon.TAPLib

Partial Public Class Release
    ''' <summary>The release data of the document being released.</summary>
    Private _releaseData As IReleaseDataNet
End Class

Partial Public Class Login
    ''' <summary>The release data, when the login is made at release time (Nothing during setup).</summary>
    Private _releaseData As IReleaseDataNet
End Class
