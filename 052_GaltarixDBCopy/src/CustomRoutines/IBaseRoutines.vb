Namespace CustomRoutines
''' <summary>
''' Contract for custom routines used with an ImportExportEngine; every member takes its arguments
''' ByRef, so an implementation can replace the caller's tables, maps and version values.
''' </summary>
Interface IBaseRoutines
    ''' <summary>
    ''' Write-only, so the caller hands the engine in and cannot read it back through this
    ''' interface.
    ''' </summary>
    WriteOnly Property Engine() As ImportExportEngine
    ReadOnly Property CanUseCacheTable() As Boolean
    ReadOnly Property RootTable() As String
    ReadOnly Property MapRoots() As String()
    Function ConvertRoutineMarking(ByRef oChildTable As Schema.TableMap, ByRef oOldParent As IO.IBaseTable, ByRef lOldDbVer As Integer, ByRef lOldSchemaVer As Integer) As Boolean
    Function AddNaturalKeyValue(ByRef collNames As List(Of String), ByRef oTable As IO.IBaseTable) As Boolean
    ''' <summary>
    ''' Receives the old and new database version, SP number and schema version side by side, along
    ''' with the old and new parent tables.
    ''' </summary>
    Function ConvertRoutine(ByRef oChildTable As Schema.TableMap, ByRef oOldParent As IO.IBaseTable, ByRef oNewParent As IO.IBaseTable, ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer, ByRef lOldSPNum As Integer, ByRef lNewSPNum As Integer, ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean
    Function CanConvertDb(ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer) As Boolean
    Function CanConvertSchema(ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean
    Function CanImportTable(ByRef oTableMap As Schema.TableMap) As Boolean
    Function ExportRoutine(ByRef oChildTable As Schema.TableMap, ByRef oOldParent As IO.IBaseTable, ByRef oNewParent As IO.IBaseTable) As Boolean
    Function ImportRoutine(ByRef oChildTable As Schema.TableMap, ByRef oOldParent As IO.IBaseTable, ByRef oNewParent As IO.IBaseTable) As Boolean
    Function NewRowRoutine(ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable) As Boolean
    Sub FilterRoutine(ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable, ByRef oColumn As Schema.ColumnMap)
    ''' <summary>
    ''' bSkipTransfer is ByRef so the implementation can pass a skip decision for this root back to
    ''' the caller.
    ''' </summary>
    Sub InitializeTransfer(ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable, ByVal strRoot As String, ByRef bSkipTransfer As Boolean)

End Interface
End Namespace
