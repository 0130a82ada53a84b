Imports Galtarix.ReleaseLib

Public Class CustomPropsMockupTests
    ''' <summary>
    ''' props starts as Nothing and is not assigned in this class.
    ''' </summary>
    Private props As ICustomPropertiesNet
End Class
