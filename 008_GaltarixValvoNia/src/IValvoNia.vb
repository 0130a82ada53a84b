Option Strict On
Option Explicit On

' The macro contracts that VariableInterface and MacroInfo implement and their callers (052) use.
Namespace Global.Galtarix.IValvoNia

    ''' <summary>
    ''' One macro: a built-in name, a batch or index field, or an environment variable.
    ''' </summary>
    Public Interface IMacroEntry
        ReadOnly Property Name As String
        ReadOnly Property DisplayName As String
        ReadOnly Property Flags As Integer
        ReadOnly Property SqlType As Integer
        ReadOnly Property TextValue As String
        ReadOnly Property IsBatchField As Boolean
        ReadOnly Property IsEnvField As Boolean
    End Interface

    ''' <summary>
    ''' The names of the built-in macros.
    ''' </summary>
    Public Interface IVarNames
        Default ReadOnly Property Item(ByVal index As Integer) As String
        ReadOnly Property Count As Integer
        Function GetEnumerator() As IEnumerator
    End Interface

    ''' <summary>
    ''' The macro table's delimiters, its localization and the translation of macro names between
    ''' the local language and the universal (language-independent) names.
    ''' </summary>
    Public Interface IMacroInfo
        ReadOnly Property StartDelimiter As String
        ReadOnly Property EndDelimiter As String
        ReadOnly Property LocalizationID As String
        Function TranslateMacroToUniversal(ByVal strMacro As String) As String
        Function TranslateMacroToLocal(ByVal strMacro As String) As String
        Function TranslateToUniversal(ByRef strText As String) As Boolean
        Function TranslateToLocal(ByRef strText As String) As Boolean
    End Interface

    ''' <summary>
    ''' Expands the macros of a text from the session, batch, batch class and document it is given.
    ''' </summary>
    Public Interface IVariableInterface
        ReadOnly Property Names As IVarNames
        WriteOnly Property Session As Object
        WriteOnly Property AdminSession As Object
        WriteOnly Property BatchDef As Object
        WriteOnly Property Batch As Object
        WriteOnly Property Document As Object
        WriteOnly Property EnableIndexFieldExpansion As Boolean
        Function Value(ByVal Name As String) As String
        Function Expand(ByRef strText As String) As Boolean
        Function ExpandMacro(ByVal sMacro As String) As String
        Function Validate(ByVal strText As String, ByVal nSqlType As Integer) As Boolean
        Function GetDefaultForType(ByVal nSqlType As Integer) As String
    End Interface

End Namespace
