' Shared helpers that turn inner SDK objects into this library's COM wrappers, plus the hint flag
' values. Both Create functions return Nothing for Nothing and otherwise allocate a new wrapper on
' every call, so callers comparing wrappers by reference see different objects for the same
' element.
Option Explicit On
Imports System.Collections
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports Galtarix.IKdoLib
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.Collection

Module Utility

    Function CreateACDataElement(ByRef oNetACDataElement As Galtarix.Capture.SDK.Data.IACDataElement) As IACDataElement
        If Not (oNetACDataElement Is Nothing) Then
            Return New ACDataElement(oNetACDataElement)
        Else
            Return Nothing
        End If
    End Function

    Function CreateACDataElementCollection(ByRef oNetACDataElementCollection As Galtarix.Capture.SDK.Data.IACDataElementCollection) As IACDataElementCollection
        If Not (oNetACDataElementCollection Is Nothing) Then
            Return New ACDataElementCollection(oNetACDataElementCollection)
        Else
            Return Nothing
        End If
    End Function
    Public Function ArrayListToKfxCollection(ByVal oArrayList As ArrayList) As IKfxCollection
        If oArrayList Is Nothing Then
            Return Nothing
        End If

        ' Items are copied in ArrayList order into a new Kfx collection; an empty list yields an
        ' empty collection, not Nothing.
        Dim oAscentCollection As IKfxCollection = New KfxCollectionClass()
        Dim oObj As Object
        For Each oObj In oArrayList
            oAscentCollection.Add(oObj)
        Next

        Return oAscentCollection
    End Function
End Module


''' <summary>
''' The values are distinct powers of two, so they combine with Or: HintDocumentPages Or
''' HintDocumentIndexFields gives 3.
''' </summary>
<ComVisible(True) _
, Guid("8af1c734-e796-309f-8c1f-6b8c139c5d21") _
    > _
Public Enum ACDataElementHints As Integer
    HintDocumentPages = 1
    HintDocumentIndexFields = 2
    HintPageCustomStorageStrings = 4
    HintDocumentCustomStorageStrings = 8
End Enum
