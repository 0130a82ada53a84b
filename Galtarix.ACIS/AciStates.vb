' The ACIS states, process IDs and version numbers that the central site's batch insertion writes to the batch catalog.

Namespace ACISInterface

    ''' <summary>Process IDs of the system database.</summary>
    Public Enum ACSysDBProcIdEnums
        eProcID_nothing = 0
    End Enum

    ''' <summary>Kinds of batches in the batch catalog.</summary>
    Public Enum eBatchTypeEnums
        eNormalBatch = 0
        eAciBatch = 15000
    End Enum

    Public Module ACSystemDBFunctions
        ''' <summary>Catalog states of a batch held by a process outside the modules.</summary>
        Public Enum ACSysDBExtBatchStateEnums
            eXBS_Locked_EXT_PROC = 4
        End Enum
    End Module

    ''' <summary>States of an uploaded batch as the remote site reports them.</summary>
    Public Enum AciBatchStates
        kBatchStateUnlocked = 1
        kBatchStateError = 32
    End Enum

    ''' <summary>Major versions of the sources of a batch.</summary>
    Public Enum BatchTypeEnum
        DatabaseDB_Ascent5x = 5
    End Enum

    ''' <summary>Service packs of a version.</summary>
    Public Enum VerSP
        SP0 = 0
    End Enum

End Namespace
