Namespace KDAOPartial
    ''' <summary>The release versions a batch class can have (AbsBatchInfo.RelVersion).</summary>
    Public Class KDAOPartial
        Public Enum BatchClassVer
            ''' <summary>A version 5.0 batch class: its release directories are not checked on save.</summary>
            BCV50 = 50
        End Enum
    End Class
End Namespace
