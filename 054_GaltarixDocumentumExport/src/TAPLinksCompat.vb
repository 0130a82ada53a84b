Imports System.Runtime.CompilerServices
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib

''' <summary>
''' The link-grid calls of the setup form in the form it was written for (an earlier TAPLinks with display flags), joined to
''' 016's TAPLinks: the flags have no counterpart there and are not used.
''' </summary>
Friend Module TAPLinksCompat

    <Extension()>
    Friend Sub Init(ByVal links As TAPLinks, ByVal setupData As IReleaseSetupDataNet, ByVal isCustomIndex As Boolean, ByVal singleType As Boolean, ByVal displayContextMenu As Boolean)
        links.Init(setupData)
    End Sub

    <Extension()>
    Friend Sub AddRow(ByVal links As TAPLinks, ByVal destinationName As String, ByVal sourceText As String, ByVal isRequired As Boolean, ByVal isSearchable As Boolean)
        links.AddRow(destinationName, sourceText)
    End Sub

    <Extension()>
    Friend Sub AddRow(ByVal links As TAPLinks, ByVal destination As IDestination, ByVal sourceText As String, ByVal isRequired As Boolean, ByVal isSearchable As Boolean)
        links.AddRow(destination, sourceText)
    End Sub

    ''' <summary>
    ''' Sets a row's source to a text constant (the row's SourceText).
    ''' </summary>
    <Extension()>
    Friend Sub SetSourceText(ByVal row As TAPLinksRow, ByVal sourceText As String)
        row.Source = New Source With {.SourceName = sourceText, .SourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT, .AscentDataType = row.Source.AscentDataType}
    End Sub

End Module
