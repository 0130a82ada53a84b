' Holds shared state and constants for the project: a login object created when the module is
' first used, plus a session and separator type that other code assigns. It also fixes the patch
' display names, font name and barcode symbology name.
Option Explicit On

Imports Galtarix.AbsDB
Imports System.Windows.Forms

''' <summary>
''' Module to define the global variables
''' </summary>
Friend Module Globals
    Public g_oAbsLogin As CAbsLogin = New CAbsLoginClass
    Public g_oclsAbsSession As clsAbsSession
    Public g_lSeparatorType As Integer

    Public Const absBatchSeparator As Int16 = 1

    ''' <summary>
    ''' Each value is a distinct power of two, so they can be combined and tested as bit flags; for
    ''' example, KIPATCH2 Or KIPATCH1 gives 10.
    ''' </summary>
    Public Const KIPATCH3 As Short = 1
    Public Const KIPATCH2 As Short = 2
    Public Const KIPATCHT As Short = 4
    Public Const KIPATCH1 As Short = 8
    Public Const KIPATCH4 As Short = 16
    Public Const KIPATCH6 As Short = 32

    Public Const g_strFontName As String = "Arial"
    Public Const g_strPatch1 As String = "Patch I"
    Public Const g_strPatch2 As String = "Patch II"
    Public Const g_strPatch3 As String = "Patch III"
    Public Const g_strPatch4 As String = "Patch IV"
    Public Const g_strPatch6 As String = "Patch VI"
    Public Const g_strPatchT As String = "Patch T"

    Public Const g_strCode128 As String = "CODE128"

    Public Const BatchesSupported = True

End Module
