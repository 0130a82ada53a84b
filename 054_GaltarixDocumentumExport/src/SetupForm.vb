' Declares the controls and private state of a Windows Forms dialog, with Option Strict Off
' permitting late binding and implicit narrowing conversions throughout the class.
Option Strict Off
Option Explicit On
Imports System
Imports System.Runtime.Serialization.Formatters.Binary

Imports Galtarix.TAPCommon.TAPLib
Imports System.Windows.Forms
Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.Documentum.Utility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these controls are declared WithEvents, any Handles clauses attach to each control
    ''' when it is assigned to its field and detach when the field is reassigned.
    ''' </summary>
    Friend WithEvents lksPermissions As Galtarix.TAPCommon.TAPControls.TAPLinks
    Friend WithEvents BrowseFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents dctmImages As System.Windows.Forms.ImageList
    Friend WithEvents lksObjectType As Galtarix.TAPCommon.TAPControls.KCValueBox
    Friend WithEvents lksRouting As Galtarix.TAPCommon.TAPControls.KCValueBox
    Friend WithEvents chkIgnoreRetryLog As System.Windows.Forms.CheckBox
    Friend WithEvents txtSplitter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAllowCabinetSeach As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkEDocReleasedAsPrimaryDocument As System.Windows.Forms.CheckBox

#Region "Private Members"
    Private m_oSetupData As Galtarix.TAPCommon.TAPLib.IReleaseSetupDataNet
    ''' <summary>
    ''' ArrayList holds its elements as Object, so reading them relies on the implicit conversions
    ''' that Option Strict Off allows.
    ''' </summary>
    Private m_colServers As System.Collections.ArrayList
    ''' <summary>
    ''' Every Boolean flag below starts as False and every Short starts as 0 until code sets it; a
    ''' Short holds only -32768 to 32767.
    ''' </summary>
    Private m_bAppLoading As Boolean
    Private m_bLinkLoading As Boolean
    Private m_bFolderLinkLoading As Boolean
    Private m_bAddClicked As Boolean
    Private m_bLoadingLinkTable As Boolean
    Private m_nObjectIndex As Short
    Private m_strObjID As String
    Private m_bNoUpdate As Boolean
    Private m_bSetToDirty As Boolean
    Private m_nSelectedNode As Short
    Private m_bAttrLinked As Boolean
    Private m_bDocLinkChange As Boolean
    Private m_nObjectType As Short
    Private m_bNoQuestion As Boolean
    Private m_strLCId As System.Collections.Generic.List(Of String)
    Private isValueChange As Boolean
    Private m_lDocumentAttribute As System.Collections.Generic.List(Of String)
    ''' <summary>
    ''' This array is declared without bounds, so it stays Nothing until it is allocated by ReDim or
    ''' by assignment, and indexing it before then throws.
    ''' </summary>
    Private m_nFolderObjectTypeIdx() As Short
    Private m_bExistingFolderSelected As Boolean
    ''' <summary>
    ''' This array is also Nothing until it is allocated, so it needs the same allocation before it
    ''' is indexed.
    ''' </summary>
    Private m_bFolderAttrLinked() As Boolean
    Private m_strValidateAttrPrevObjectType As String

    Private m_oSetup As Setup

    Private m_oConnector As IConnector
    Private frmBrowser As ObjectBrowserForm
    Private m_oStorageNodeCache As TreeNode
#End Region
#Region "Declares"
    ''' <summary>
    ''' These are compile-time constants, so their values are embedded wherever they are used.
    ''' </summary>
    Private Const DOCUMENT_NAME_DEFAULT As String = "Document Name"
    Private Const FOLDER_PREFIX As String = "Folder"
#End Region

    Private bOtherAssignSelectedRoot As Boolean
    Private m_bIsOKbuttonClicked As Boolean
End Class
