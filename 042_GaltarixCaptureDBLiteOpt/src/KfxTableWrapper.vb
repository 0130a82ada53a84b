' Copies the table description it is given, including name, external names, version table and
' column, read-only flag, child table names and fields, into managed members when it is
' constructed. After that, every property reads only these copies. Each field is wrapped in a
' KfxFieldWrapper, and its COM object is released as soon as the wrapper exists. While the fields
' are copied, the natural-key field's name and the natural-key link field are also picked out.
Option Explicit On
Option Strict On
Imports Galtarix.CaptureDataObjects.Interop
Imports Galtarix.IKdoLib
Imports System.Collections.Generic

Friend Class KfxTableWrapper
    Private m_strName As String
    Private m_strExternalName As String
    Private m_strExtCollectionName As String
    Private m_bReadOnlyTable As Boolean

    Private m_lstChildName As List(Of String)
    Private m_lstFields As List(Of KfxFieldWrapper)

    Private m_strDbVersionTable As String
    Private m_strDbVersionColumn As String

    ''' <summary>
    ''' Holds the name of the last field flagged NaturalKey, or Nothing when no field has that flag.
    ''' </summary>
    Private m_strNaturalKeyName As String
    ''' <summary>
    ''' Holds the last field flagged NaturalKeyLink; it stays Nothing when there is none.
    ''' </summary>
    Private m_oNaturalKeyLink As KfxFieldWrapper

    ''' <summary>
    ''' Set from the table name during Initialize, and Unknown when that name matches no member.
    ''' </summary>
    Private m_eTableName As CustomTableName


    Private Sub Initialize(ByRef oKfxTable As KfxTable)
        ' General properties
        m_strName = oKfxTable.Name
        m_strExternalName = oKfxTable.ExternalName

        m_strExtCollectionName = oKfxTable.ExtCollectionName
        m_strDbVersionTable = oKfxTable.DbVersionTable
        m_strDbVersionColumn = oKfxTable.DbVersionColumn

        m_bReadOnlyTable = oKfxTable.Flag(KfxTableFlag.ktableReadOnly)

        ' Enum.TryParse matches member names case-sensitively and leaves 0 on failure. Because 0
        ' is not a member of CustomTableName, Unknown is assigned explicitly; a table named
        ' "BatchPage" maps to BatchPage and "batchpage" maps to Unknown.
        If System.Enum.TryParse(m_strName, m_eTableName) = False Then
            m_eTableName = CustomTableName.Unknown
        End If
        ' Child names
        Dim nChildCount As Integer = oKfxTable.ChildCount
        Dim oField As KfxField
        Dim nIndex As Integer

        m_lstChildName = New List(Of String)
        For nIndex = 0 To nChildCount - 1
            m_lstChildName.Add(oKfxTable.Child(nIndex))
        Next

        ' Fields
        m_lstFields = New List(Of KfxFieldWrapper)
        ' Fields keep their source order, so Field(n) here returns the wrapper for the source's
        ' field n.
        For nIndex = 0 To oKfxTable.FieldCount - 1
            oField = oKfxTable.Field(nIndex)
            Dim oKfxFieldWrapper As New KfxFieldWrapper(oField)
            m_lstFields.Add(oKfxFieldWrapper)

            If oKfxFieldWrapper.NaturalKey Then
                m_strNaturalKeyName = oKfxFieldWrapper.Name
            End If
            If (oKfxFieldWrapper.NaturalKeyLink) Then
                m_oNaturalKeyLink = oKfxFieldWrapper
            End If

            ' The wrapper has already been built from the field when its COM reference is released
            ' at this point.
            If Marshal.IsComObject(oField) Then Runtime.InteropServices.Marshal.ReleaseComObject(oField)
            oField = Nothing
        Next
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property ExternalName() As String
        Get
            Return m_strExternalName
        End Get
    End Property

    Public ReadOnly Property ReadOnlyTable() As Boolean
        Get
            Return m_bReadOnlyTable
        End Get
    End Property


    Public ReadOnly Property ChildCount() As Integer
        Get
            Return m_lstChildName.Count
        End Get
    End Property

    ''' <summary>
    ''' Being the default property, it lets callers write table(0) for the first child table name;
    ''' indexes run from 0 to ChildCount - 1.
    ''' </summary>
    Default Public ReadOnly Property Child(ByVal nIndex As Integer) As String
        Get
            Return m_lstChildName(nIndex)
        End Get
    End Property

    Public ReadOnly Property FieldCount() As Integer
        Get
            Return m_lstFields.Count
        End Get
    End Property

    Public ReadOnly Property Field(ByVal nIndex As Integer) As KfxFieldWrapper
        Get
            Return m_lstFields(nIndex)
        End Get
    End Property

    Public ReadOnly Property ExtCollectionName() As String
        Get
            Return m_strExtCollectionName
        End Get
    End Property

    Public ReadOnly Property DbVersionColumn() As String
        Get
            Return m_strDbVersionColumn
        End Get
    End Property

    Public ReadOnly Property DbVersionTable() As String
        Get
            Return m_strDbVersionTable
        End Get
    End Property

    Public ReadOnly Property NaturalKeyName() As String
        Get
            Return m_strNaturalKeyName
        End Get
    End Property

    Public ReadOnly Property NaturalKeyLink() As KfxFieldWrapper
        Get
            Return m_oNaturalKeyLink
        End Get
    End Property

    Public ReadOnly Property TableNameEnum() As CustomTableName
        Get
            Return m_eTableName
        End Get
    End Property

    ''' <summary>
    ''' The argument is read only during construction, and no reference to it is kept.
    ''' </summary>
    Public Sub New(ByRef oKfxTable As KfxTable)
        ' Copy the KfxTable object and release the internal COM object
        Initialize(oKfxTable)
    End Sub

End Class
