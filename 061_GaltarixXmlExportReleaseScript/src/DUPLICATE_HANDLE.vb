''' <summary>
''' What ReserveName does when an output name is taken: replace the file, add a "_Vn" suffix, or fail.
''' </summary>
Public Enum DUPLICATE_HANDLE
    REPLACE_OPTION = 0
    RENAME_OPTION = 1
    ERROR_OPTION = 2
End Enum
