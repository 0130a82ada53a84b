Option Explicit On
Option Strict On
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib

''' <summary>
''' Copies every value from the COM field at construction and keeps no reference to it, so the
''' caller may release the field afterwards.
''' </summary>
Friend Class KfxFieldWrapper


#Region "Member variables"
    ''' <summary>
    ''' Besides being returned by Name, this string is the input that the constructor parses into
    ''' m_eFieldName.
    ''' </summary>
    Private m_strName As String

    Private m_strExternalName As String
    Private m_strTranslateTable As String
    Private m_strParentKeyTable As String
    Private m_strXmlDefault As String
    Private m_bIsFake As Boolean
    Private m_oDataType As KfxDataTypeEnum
    Private m_bNaturalKey As Boolean
    Private m_bNaturalKeyLink As Boolean
    Private m_bPrimaryKey As Boolean
    Private m_bPreservePrimaryKey As Boolean
    Private m_bCustomFilterRoutine As Boolean
    Private m_bOrderBy As Boolean
    Private m_bIgnore As Boolean
    Private m_bIndexedParentKey As Boolean

    ' Wrapper data
    Private m_oKfxDataDefinition As KfxDataDefinitionWrapper

    ''' <summary>
    ''' Derived once from m_strName in the constructor and never recomputed, so it always matches
    ''' the name captured at construction.
    ''' </summary>
    Private m_eFieldName As CustomFieldName

#End Region


#Region "Constructors/Destructors"
    ''' <summary>
    ''' oKfxField must not be Nothing, because its first member access would throw a
    ''' NullReferenceException before any field is set.
    ''' </summary>
    Public Sub New(ByVal oKfxField As KfxField)
        m_strName = oKfxField.Name

        m_strExternalName = oKfxField.ExternalName
        m_strTranslateTable = oKfxField.TranslateTable
        ' ParentKeyTable, XmlDefault and some flags are read through the IKfxField interface.
        m_strParentKeyTable = CType(oKfxField, IKfxField).ParentKeyTable
        m_strXmlDefault = CType(oKfxField, IKfxField).XmlDefault

        m_bIsFake = oKfxField.IsFake
        ' CType converts the COM value by number and does not check that the result names a
        ' defined KfxDataTypeEnum member.
        m_oDataType = CType(oKfxField.DataType, KfxDataTypeEnum)
        ' The natural flag counts only when ParentKeyTable is empty, so a parent-key field is
        ' never a natural key.
        m_bNaturalKey = oKfxField.Flag(KfxFieldFlag.kfieldNatural) AndAlso String.IsNullOrEmpty(CType(oKfxField, IKfxField).ParentKeyTable)
        m_bNaturalKeyLink = oKfxField.Flag(KfxFieldFlag.kfieldNaturalKeyLink)
        m_bPrimaryKey = oKfxField.Flag(KfxFieldFlag.kfieldPrimary)
        m_bPreservePrimaryKey = oKfxField.Flag(KfxFieldFlag.kfieldPreservePrimaryKey)

        m_bCustomFilterRoutine = oKfxField.Flag(KfxFieldFlag.kfieldFilter)
        m_bOrderBy = CType(oKfxField, IKfxField).Flag(KfxFieldFlag.kfieldOrderBy)
        m_bIgnore = oKfxField.Flag(KfxFieldFlag.kfieldIgnore)
        m_bIndexedParentKey = CType(oKfxField, IKfxField).Flag(KfxFieldFlag.kfieldIndexedParentKey)

        ' A wrapper is always created, so DataDefinition is never Nothing, though its IDField may
        ' be.
        m_oKfxDataDefinition = New KfxDataDefinitionWrapper(oKfxField.DataDefinition)
        ' Enum.TryParse is case-sensitive here. A name matching no member becomes Unknown.
        If System.Enum.TryParse(m_strName, m_eFieldName) = False Then
            m_eFieldName = CustomFieldName.Unknown
        End If

    End Sub
#End Region


#Region "Properties"
    ''' <summary>
    ''' Every property below returns a copy made in the constructor, so reading them never touches
    ''' the COM field and the values never change afterwards.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property PrimaryKey() As Boolean
        Get
            Return m_bPrimaryKey
        End Get
    End Property


    Public ReadOnly Property DataDefinition() As KfxDataDefinitionWrapper
        Get
            Return m_oKfxDataDefinition
        End Get
    End Property

    Public ReadOnly Property PreservePrimaryKey() As Boolean
        Get
            Return m_bPreservePrimaryKey
        End Get
    End Property


    Public ReadOnly Property ExternalName() As String
        Get
            Return m_strExternalName
        End Get
    End Property

    Public ReadOnly Property XmlDefault() As String
        Get
            Return m_strXmlDefault
        End Get
    End Property

    Public ReadOnly Property TranslateTable() As String
        Get
            Return m_strTranslateTable
        End Get
    End Property

    ''' <summary>
    ''' A non-empty value here means NaturalKey is False, whatever the natural flag on the field
    ''' said.
    ''' </summary>
    Public ReadOnly Property ParentKeyTable() As String
        Get
            Return m_strParentKeyTable
        End Get
    End Property

    Public ReadOnly Property CustomFilterRoutine() As Boolean
        Get
            Return m_bCustomFilterRoutine
        End Get
    End Property


    Public ReadOnly Property IsFake() As Boolean
        Get
            Return m_bIsFake
        End Get
    End Property

    Public ReadOnly Property Ignore() As Boolean
        Get
            Return m_bIgnore
        End Get
    End Property

    Public ReadOnly Property DataType() As KfxDataTypeEnum
        Get
            Return m_oDataType
        End Get
    End Property

    Public ReadOnly Property IndexedParentKey() As Boolean
        Get
            Return m_bIndexedParentKey
        End Get
    End Property

    ''' <summary>
    ''' Unlike NaturalKeyLink, PrimaryKey and the other flag properties, this is not always the raw
    ''' flag value, because the constructor also checks ParentKeyTable.
    ''' </summary>
    Public ReadOnly Property NaturalKey() As Boolean
        Get
            Return m_bNaturalKey
        End Get
    End Property

    Public ReadOnly Property NaturalKeyLink() As Boolean
        Get
            Return m_bNaturalKeyLink
        End Get
    End Property

    Public ReadOnly Property OrderBy() As Boolean
        Get
            Return m_bOrderBy
        End Get
    End Property


    ''' <summary>
    ''' Callers can compare this with CustomFieldName.Unknown to tell a recognised field name from
    ''' any other, instead of comparing Name strings, which the parse matched by case.
    ''' </summary>
    Public ReadOnly Property FieldNameEnum() As CustomFieldName
        Get
            Return m_eFieldName
        End Get
    End Property

#End Region


End Class
