Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports Galtarix.IValvoNia

' The macro table of MainModule seen through the IMacroInfo contract: delimiters, localization and
' the translation of macro names between the local language and the universal names.
Namespace Global.Galtarix.MacroInfo

    ''' <summary>
    ''' Flag bits of a macro entry; the same bits as MainModule's lNeeds* constants.
    ''' IsEnvField is the lNoDisplay bit: such entries are left out of display lists.
    ''' </summary>
    Public Enum MacroEntryFlags
        IsBatchField = 1
        IsDocumentField = 2
        IsEnvField = 4
        IsBatchDefField = 8
    End Enum

    ''' <summary>
    ''' The entry that MacroInfo's table holds and VariableInterface creates.
    ''' </summary>
    Friend Class MacroEntry
        Inherits Global.Galtarix.ValvoNia.MacroEntry
    End Class

    Public Class MacroInfo
        Implements IMacroInfo

        ''' <summary>
        ''' The universal name of the macro whose local name identifies the installed language.
        ''' </summary>
        Private Const UNIVERSAL_LOCALIZATION_ID As String = "Validation Operator's Station ID"

        ''' <summary>
        ''' The built-in macros by local name.
        ''' </summary>
        Friend ReadOnly Property EntryCollection As SortedDictionary(Of String, Global.Galtarix.ValvoNia.MacroEntry)
            Get
                Return Global.Galtarix.ValvoNia.MainModule.entryCollection
            End Get
        End Property

        Public ReadOnly Property StartDelimiter As String Implements IMacroInfo.StartDelimiter
            Get
                Return "{"
            End Get
        End Property

        Public ReadOnly Property EndDelimiter As String Implements IMacroInfo.EndDelimiter
            Get
                Return "}"
            End Get
        End Property

        ''' <summary>
        ''' The local name of the "Validation Operator's Station ID" macro in upper case.
        ''' </summary>
        Public ReadOnly Property LocalizationID As String Implements IMacroInfo.LocalizationID
            Get
                Return TranslateMacroToLocal(UNIVERSAL_LOCALIZATION_ID).ToUpperInvariant()
            End Get
        End Property

        ''' <summary>
        ''' True when the local macro names are the universal ones.
        ''' </summary>
        Public ReadOnly Property IsUniversalLanguage As Boolean
            Get
                Return String.Equals(TranslateMacroToLocal(UNIVERSAL_LOCALIZATION_ID), UNIVERSAL_LOCALIZATION_ID, StringComparison.InvariantCultureIgnoreCase)
            End Get
        End Property

        ''' <summary>
        ''' A name without delimiters; a name that is no local macro name comes back unchanged.
        ''' </summary>
        Public Function TranslateMacroToUniversal(ByVal strMacro As String) As String Implements IMacroInfo.TranslateMacroToUniversal
            Return TranslateName(strMacro, Global.Galtarix.ValvoNia.MainModule.searchToUniversalName)
        End Function

        ''' <summary>
        ''' A name without delimiters; a name that is no universal macro name comes back unchanged.
        ''' </summary>
        Public Function TranslateMacroToLocal(ByVal strMacro As String) As String Implements IMacroInfo.TranslateMacroToLocal
            Return TranslateName(strMacro, Global.Galtarix.ValvoNia.MainModule.universalToSearchName)
        End Function

        ''' <summary>
        ''' Rewrites each delimited local macro name of the text as its universal name; True when
        ''' the text changed.
        ''' </summary>
        Public Function TranslateToUniversal(ByRef strText As String) As Boolean Implements IMacroInfo.TranslateToUniversal
            Return TranslateText(strText, Global.Galtarix.ValvoNia.MainModule.searchToUniversalName)
        End Function

        Public Function TranslateToLocal(ByRef strText As String) As Boolean Implements IMacroInfo.TranslateToLocal
            Return TranslateText(strText, Global.Galtarix.ValvoNia.MainModule.universalToSearchName)
        End Function

        Private Shared Function TranslateName(ByVal strMacro As String, ByVal oMap As SortedDictionary(Of String, String)) As String
            Dim strName As String = Nothing
            If strMacro IsNot Nothing AndAlso oMap.TryGetValue(strMacro, strName) Then
                Return strName
            End If
            Return strMacro
        End Function

        Private Function TranslateText(ByRef strText As String, ByVal oMap As SortedDictionary(Of String, String)) As Boolean
            If String.IsNullOrEmpty(strText) Then
                Return False
            End If
            Dim strResult As String = Regex.Replace(strText, "\{([^{}]*)\}",
                Function(m As Match) StartDelimiter & TranslateName(m.Groups(1).Value, oMap) & EndDelimiter)
            Dim bChanged As Boolean = Not String.Equals(strResult, strText, StringComparison.Ordinal)
            strText = strResult
            Return bChanged
        End Function

    End Class

End Namespace
