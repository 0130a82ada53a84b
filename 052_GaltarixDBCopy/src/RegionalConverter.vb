' Converts locale-dependent setup and batch data between the machine's current regional settings
' and a fixed universal form (period decimal, yyyy-MM-dd dates, HH:mm:ss times, universal macros),
' either in an XML export tree or in database tables. Each public entry point picks a direction
' and computes four flags once: macro, numeric, date and time conversion. It does this by
' comparing the local, convert-from and universal settings. It then walks each affected table or
' element and passes stored values through TranslateValue or a macro translator, writing back only
' values that changed. Field SQL types come from lazily cached maps. The setup database pass also
' records IndexFieldID and UserFldDefID links, which the runtime pass needs on databases without
' join support, so there a setup pass on the same instance must run first.
Option Compare Text

Imports System.Runtime.InteropServices
Imports Galtarix.IkdoLib
Imports System.Collections

Imports Galtarix.RENLETEC.Xml


''' ******************************************************************************
'''  <summary>
'''  This class translates regional settings on Import or Export.
'''  </summary>
''' ******************************************************************************
Public Class RegionalConverter
    Private Const THIS_FILE As String = "clsRegionalConverter"
    Private Const UNIVERSAL_LOCALIZATION_ID As String = "Validation Operator's Station ID"   ' no macro identifiers allowed in UNIVERSAL_LOCALIZATION_ID
    ''' <summary>
    ''' Fixed universal targets: values translated toward universal always take these forms, and
    ''' NeedsConversion compares the convert-from settings against them to decide whether stored
    ''' data is already universal.
    ''' </summary>
    Private Const UNIVERSAL_DECIMAL_SYMBOL As String = "."
    Private Const UNIVERSAL_DATE_FORMAT As String = "yyyy-MM-dd"
    Private Const UNIVERSAL_TIME_FORMAT As String = "HH:mm:ss"
    Private Const UNIVERSAL_START_CH As String = "{"
    Private Const UNIVERSAL_END_CH As String = "}"
    Private Const UNIVERSAL_BATCH_FIELD As String = "$"
    Private Const UNIVERSAL_ENV_CH As String = "%"

    ' SQL conversion
    Private Const SQL_UNKNOWN_TYPE As Integer = 0
    ''' <summary>
    ''' Field type codes as read from FieldDef.Type, a view's Type column or an XML SqlType
    ''' attribute. TranslateValue converts numbers only for NUMERIC, DECIMAL, FLOAT, REAL and
    ''' DOUBLE, dates only for DATE and times only for TIME, so values of any other code get at most
    ''' macro translation.
    ''' </summary>
    Private Const SQL_CHAR As Integer = 1
    Private Const SQL_NUMERIC As Integer = 2
    Private Const SQL_DECIMAL As Integer = 3
    Private Const SQL_INTEGER As Integer = 4
    Private Const SQL_SMALLINT As Integer = 5
    Private Const SQL_FLOAT As Integer = 6
    Private Const SQL_REAL As Integer = 7
    Private Const SQL_DOUBLE As Integer = 8
    Private Const SQL_DATE As Integer = 9
    Private Const SQL_TIME As Integer = 10
    Private Const SQL_VARCHAR As Integer = 12

    ' Current/ConvertFrom Regional Settings
    Private m_strLocalizationID As String
    Private m_strDecimalSymbol As String
    Private m_strDateFormat As String
    Private m_strTimeFormat As String
    Private m_strConvertLocalizationID As String 'This value should be set on the registry; current setting
    Private m_strConvertDecimalSymbol As String 'This value should be set on the registry; current setting
    Private m_strConvertDateFormat As String 'This value should be set on the registry; current setting
    Private m_strConvertTimeFormat As String 'This value should be set on the registry; current setting

    ''' <summary>
    ''' Macro-info object created in the constructor; it supplies the current localization ID, the
    ''' macro delimiters checked in TranslateValue and every macro translation in both directions.
    ''' </summary>
    Private m_oValvoNia As Galtarix.IValvoNia.IMacroInfo 'Galtarix.MacroInfo.MacroInfo
    ''' <summary>
    ''' FieldDefID-to-type map, loaded on first use by GetFieldDefsIDColl and reused for the life of
    ''' this instance; the runtime paths for databases without joins read it directly and so rely on
    ''' a setup database pass having loaded it.
    ''' </summary>
    Private m_oFieldDefIDColl As Dictionary(Of Integer, Integer) 'collection that holds FieldDefID, FieldDefType pairs
    ''' <summary>
    ''' Field-type-name-to-SqlType map built from the first XML root seen; keys match
    ''' case-sensitively because the dictionary uses the default comparer, which Option Compare Text
    ''' does not affect.
    ''' </summary>
    Private m_oFieldDefNameColl As Dictionary(Of String, Integer) 'collection that holds FieldDefName, FieldDefSqlType pairs
    ''' <summary>
    ''' Filled by TranslateIndexFieldDefDb, keeping the first FieldDefID seen per IndexFieldID;
    ''' TranslateIndexFieldDB needs it, together with the FieldDef map, to find a value's type when
    ''' the database cannot join.
    ''' </summary>
    Private m_oIndexFieldDefsIDColl As New Dictionary(Of Integer, Integer) 'collection that holds IndexFieldID, FieldDefID pairs from IndexField table
    ''' <summary>
    ''' Filled by TranslateUserFieldDefDb, where a repeated UserFldDefID overwrites the earlier
    ''' pair; the non-join path of TranslateUserFieldDb resolves each user field's type through it.
    ''' </summary>
    Private m_oUserFieldDefsIDColl As New Dictionary(Of Integer, Integer) 'collection that holds UserFldDefID, FieldDefID pairs from UserFldDef table

    ''' <summary>
    ''' Passed as the locale argument to GetLocaleInfo, which ignores that argument and reads the
    ''' current culture instead.
    ''' </summary>
    Private Const LOCALE_USER_DEFAULT As Integer = 1024

    'Added public properties - needed and populated in Runtime Validation and Export
    Private m_lPubBatchDefID As Integer
    ''' <summary>
    ''' Batch whose BatchTotal, BatchField and UserField rows the runtime pass translates; it must
    ''' be set before RuntimeDbToUniversal, RuntimeDbToLocal or TranslateDb is called.
    ''' </summary>
    Private m_lBatchID As Integer

    Public Property PubBatchDefID() As Integer
        Get
            Return m_lPubBatchDefID
        End Get
        Set(ByVal lNewVal As Integer)
            m_lPubBatchDefID = lNewVal
        End Set
    End Property

    Public Property BatchID() As Integer
        Get
            Return m_lBatchID
        End Get
        Set(ByVal lNewVal As Integer)
            m_lBatchID = lNewVal
        End Set
    End Property

    ''' <summary>
    ''' Sets the convert-from settings to the universal ones. Until a caller overrides them,
    ''' NeedsConversion treats stored data as universal, so work happens in either direction
    ''' whenever the machine's setting differs from the universal one.
    ''' </summary>
    Public Sub New()
        m_oValvoNia = New Galtarix.MacroInfo.MacroInfo
        ' Stored in its universal macro form, so NeedACValueConversion ends up comparing the raw
        ' local ID with this translated form of the same ID.
        m_strConvertLocalizationID = m_oValvoNia.TranslateMacroToUniversal(m_oValvoNia.LocalizationID) 'set to be the same as Universal (it's already converted. so no need to convert it again)
        m_strConvertDecimalSymbol = UNIVERSAL_DECIMAL_SYMBOL
        m_strConvertDateFormat = UNIVERSAL_DATE_FORMAT
        m_strConvertTimeFormat = UNIVERSAL_TIME_FORMAT
    End Sub

    'return current Locale settings
    Public ReadOnly Property LocalizationID() As String
        Get
            ' Raw, untranslated ID from the macro-info object; NeedACValueConversion compares it
            ' with ConvertLocalizationID.
            Return m_oValvoNia.LocalizationID
        End Get
    End Property

    ''' <summary>
    ''' Re-read from the current culture on every access with no caching; TranslateNumeric reads it
    ''' once for each value it converts, and on a culture using a comma it returns ",".
    ''' </summary>
    Public ReadOnly Property DecimalSymbol() As String
        Get
            Return GetLocaleSetting(eLocaleSetting.DecimalSeparator)
        End Get
    End Property

    ''' <summary>
    ''' Short date pattern of the current culture; TranslateDate formats local output with it, and
    ''' NeedDateConversion compares it with ConvertDateFormat.
    ''' </summary>
    Public ReadOnly Property DateFormat() As String
        Get
            Return GetLocaleSetting(eLocaleSetting.ShortDate)
        End Get
    End Property

    ''' <summary>
    ''' GetLocaleInfo maps the ShortTime code to the culture's long time pattern, which matches the
    ''' ToLongTimeString output that TranslateTime produces toward local; the time branch of
    ''' TranslateValue also takes its target separator from this pattern.
    ''' </summary>
    Public ReadOnly Property TimeFormat() As String
        Get
            Return GetLocaleSetting(eLocaleSetting.ShortTime)
        End Get
    End Property

    'Get and Set values for ConvertFrom Regional Settings
    Public Property ConvertLocalizationID() As String
        Get
            Return m_strConvertLocalizationID
        End Get
        Set(ByVal value As String)
            m_strConvertLocalizationID = value
        End Set
    End Property

    ''' <summary>
    ''' The four convert-from settings describe the form stored data is in. A value equal to the
    ''' local setting means no work, and toward local work happens only while the convert-from value
    ''' equals the universal one.
    ''' </summary>
    Public Property ConvertDecimalSymbol() As String
        Get
            Return m_strConvertDecimalSymbol
        End Get
        Set(ByVal value As String)
            m_strConvertDecimalSymbol = value
        End Set
    End Property

    Public Property ConvertDateFormat() As String
        Get
            Return m_strConvertDateFormat
        End Get
        Set(ByVal value As String)
            m_strConvertDateFormat = value
        End Set
    End Property

    Public Property ConvertTimeFormat() As String
        Get
            Return m_strConvertTimeFormat
        End Get
        Set(ByVal value As String)
            m_strConvertTimeFormat = value
        End Set
    End Property

    'Return Universal Regional settings
    Public ReadOnly Property UniversalLocalizationID() As String
        Get
            Return UNIVERSAL_LOCALIZATION_ID
        End Get
    End Property

    Public ReadOnly Property UniversalDecimalSymbol() As String
        Get
            Return UNIVERSAL_DECIMAL_SYMBOL
        End Get
    End Property

    Public ReadOnly Property UniversalDateFormat() As String
        Get
            Return UNIVERSAL_DATE_FORMAT
        End Get
    End Property

    Public ReadOnly Property UniversalTimeFormat() As String
        Get
            Return UNIVERSAL_TIME_FORMAT
        End Get
    End Property

    ''' <summary>
    ''' Translates an in-memory export tree to universal form and returns True when any element
    ''' attribute was rewritten; the tree is changed in place.
    ''' </summary>
    Public Function SetupXMLToUniversal(ByRef delRoot As RENLETEC.Xml.DataElement) As Boolean
        On Error GoTo L0
        '10:
        Return TranslateSetupXML(delRoot, True)
        Exit Function
L0:
        ' Re-raises with the original error number, this method as the source and the description
        ' extended with the Erl value in parentheses; most methods below close with the same
        ' pattern.
        Err.Raise(Err.Number, "clsRegionalConverter.SetupXMLToUniversal", Err.Description & " (" & Erl() & ")")
    End Function

    'caller needs to disconnect the DB after finished using this function
    Public Sub SetupDbToUniversal(ByVal oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByVal oBatchClassIDs As Dictionary(Of String, String), ByVal oFolderClassIds As Dictionary(Of String, String), _
        ByVal oDocClassIDs As Dictionary(Of String, String), ByVal oFieldDefIDs As Dictionary(Of String, String))
        On Error GoTo L0
        ' SetupDB computes the conversion flags and visits every setup table; the caller keeps the
        ' open database and disconnects it afterwards.
        SetupDB(True, oDatabase, oBatchClassIDs, oFolderClassIds, oDocClassIDs, oFieldDefIDs)
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.SetupDbToUniversal", Err.Description & " (" & Erl() & ")")
    End Sub

    'caller needs to disconnect the DB after finished using this function
    Private Sub SetupDB(ByVal bToUniversal As Boolean, ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oBatchClassIDs As Dictionary(Of String, String), ByRef oFolderClassIds As Dictionary(Of String, String), ByRef oDocClassIDs As Dictionary(Of String, String), _
                           ByRef oFieldDefIDs As Dictionary(Of String, String))
        ' The steps below run macro-only sources first (release links, endorser format), then
        ' typed values. The index field and user field definition steps also fill the ID maps that
        ' the runtime pass needs on databases without joins.
        On Error GoTo L0

        '10:
        Dim bNeedAcValueConversion As Boolean = NeedACValueConversion(bToUniversal)
        '20:
        Dim bNeedNumericConversion, bNeedDateConversion As Boolean
        ' Each flag applies NeedsConversion to one setting pair. For example, on a comma-decimal
        ' machine with the default "." convert-from symbol, the numeric flag is True in both
        ' directions.
        bNeedNumericConversion = NeedNumericConversion(bToUniversal)
        '30:
        bNeedDateConversion = NeedDateConversion(bToUniversal)
        '40:
        Dim bNeedTimeConversion As Boolean = NeedTimeConversion(bToUniversal)
        '50:
        TranslateReleaseLinkDB(oDatabase, oBatchClassIDs, bToUniversal)
        '60:
        TranslateEndorserDb(oDatabase, oBatchClassIDs, bToUniversal)
        '65:
        TranslateSuggestedValsDb(oDatabase, oFieldDefIDs, bToUniversal, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)
        '70
        TranslateIndexFieldDefDb(oDatabase, oDocClassIDs, "DocDefID", bToUniversal, bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)
        ' Folder classes are optional. A second pass over IndexField filters on FolderDefID
        ' instead of DocDefID and adds its rows to the same IndexFieldID map.
        If (oFolderClassIds IsNot Nothing) Then
            '75
            TranslateIndexFieldDefDb(oDatabase, oFolderClassIds, "FolderDefID", bToUniversal, bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)
        End If
        '80
        TranslateUserFieldDefDb(oDatabase, oBatchClassIDs, bToUniversal, bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)
        '90
        TranslatePDFPropertyDB(oDatabase, oBatchClassIDs, bToUniversal)
        ' Runs only if the schema has the BatchDefNameFormat table; that check is made inside the
        ' called method.
        TranslateBatchNameFormatDB(oDatabase, oBatchClassIDs, bToUniversal)
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.SetupDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ''' <summary>
    ''' Runtime entry point that translates the rows of the batch in BatchID to universal form;
    ''' errors surface from the handler in TranslateDb.
    ''' </summary>
    Public Sub RuntimeDbToUniversal(ByVal oDatabase As Galtarix.IKdoLib.IKdoDatabase)
        TranslateDb(oDatabase, True)
    End Sub

    ''' <summary>
    ''' With no ID collections, every step runs unfiltered over whole tables, and the folder-class
    ''' pass is skipped because its collection is Nothing.
    ''' </summary>
    Public Sub SetupDbToLocal(ByVal oDatabase As Galtarix.IKdoLib.IKdoDatabase)
        SetupDbToLocal(oDatabase, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub SetupDbToLocal(ByVal oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByVal oBatchClassIDs As Dictionary(Of String, String), ByVal oFolderClassIds As Dictionary(Of String, String), _
                             ByVal oDocClassIDs As Dictionary(Of String, String), ByVal oFieldDefIDs As Dictionary(Of String, String))
        On Error GoTo L0
        SetupDB(False, oDatabase, oBatchClassIDs, oFolderClassIds, oDocClassIDs, oFieldDefIDs)
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.SetupDbToLocal", Err.Description & " (" & Erl() & ")")
    End Sub

    Public Sub RuntimeDbToLocal(ByVal oDatabase As Galtarix.IKdoLib.IKdoDatabase)
        TranslateDb(oDatabase, False)
    End Sub

    ''' <summary>
    ''' Runtime pass over one batch: batch totals (numeric only), then index field values, then user
    ''' field values. It relies on BatchID. On databases without join support, the field steps also
    ''' rely on maps filled by an earlier setup database pass, and they translate nothing while
    ''' those maps are empty.
    ''' </summary>
    Public Sub TranslateDb(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef bToUniversal As Boolean)
        On Error GoTo L0

        '10:
        Dim bNeedAcValueConversion As Boolean = NeedACValueConversion(bToUniversal)
        '20:
        Dim bNeedNumericConversion, bNeedDateConversion As Boolean
        bNeedNumericConversion = NeedNumericConversion(bToUniversal)
        '30:
        bNeedDateConversion = NeedDateConversion(bToUniversal)
        '40:
        Dim bNeedTimeConversion As Boolean = NeedTimeConversion(bToUniversal)
        '50:
        TranslateBatchTotalDb(oDatabase, bToUniversal, bNeedNumericConversion)
        '60
        TranslateIndexFieldDB(oDatabase, bToUniversal, bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)
        '70:
        TranslateUserFieldDb(oDatabase, bToUniversal, bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)

        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ''' <summary>
    ''' Loads the file with the given validation, translates the tree to local form and saves it
    ''' back over the same path. The save happens whether or not anything changed, since the result
    ''' of TranslateSetupXML is not checked.
    ''' </summary>
    Public Sub SetupXMLFileToLocal(ByVal strXmlFile As String, ByVal eValidationType As Xml.ValidationType)
        On Error GoTo L0
        Dim xmlRoot As New RENLETEC.Xml.DataElement
        '15:
        xmlRoot.LoadFromFile(strXmlFile, eValidationType)
        '20:
        SetupXMLToLocal(xmlRoot)
        '40:
        xmlRoot.Save(strXmlFile)

        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.SetupXMLFileToLocal", Err.Description & " (" & Erl() & ")")
    End Sub

    ''' <summary>
    ''' Local-direction counterpart of SetupXMLToUniversal, reached through SetupXMLFileToLocal; it
    ''' has no error wrapper of its own.
    ''' </summary>
    Private Sub SetupXMLToLocal(ByRef delRoot As RENLETEC.Xml.DataElement)
        TranslateSetupXML(delRoot, False)
    End Sub

    'Read local Regional settings
    Private Enum eLocaleSetting
        ''' <summary>
        ''' Setting codes passed to GetLocaleInfo; only these three are recognised there, and any
        ''' other code makes it return 0.
        ''' </summary>
        ShortDate = 31 '31
        ShortTime = 4099
        DecimalSeparator = 14
    End Enum
    ''' <summary>
    ''' The user's regional setting of that type, from the current culture, as the Windows call gives it:
    ''' written into lpLCData, returning its length with the terminating null.
    ''' </summary>
    Private Shared Function GetLocaleInfo( _
           ByVal Locale As Integer, _
           ByVal LCType As Integer, _
           ByRef lpLCData As String, _
           ByVal cchData As Integer) As Integer
        ' The Locale argument is not consulted; every value comes from the thread's current
        ' culture.
        Dim oCulture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
        Dim strValue As String
        Select Case LCType
            Case eLocaleSetting.ShortDate
                strValue = oCulture.DateTimeFormat.ShortDatePattern
            Case eLocaleSetting.ShortTime
                strValue = oCulture.DateTimeFormat.LongTimePattern
            Case eLocaleSetting.DecimalSeparator
                strValue = oCulture.NumberFormat.NumberDecimalSeparator
            Case Else
                Return 0
        End Select
        ' Behaves like a fixed-size buffer: if the value plus its null would exceed cchData, the
        ' function returns 0 and leaves lpLCData untouched.
        If strValue.Length + 1 > cchData Then Return 0
        lpLCData = strValue & vbNullChar
        ' Example: a decimal separator of "," sets lpLCData to "," plus a null and returns 2.
        Return strValue.Length + 1
    End Function

    ''' <summary>
    ''' Passes a 255-space buffer to GetLocaleInfo. A successful return counts the null terminator,
    ''' so taking Left by lRet - 1 strips it: for example, "HH:mm:ss" returns 9 and yields the
    ''' 8-character pattern.
    ''' </summary>
    Private Function GetLocaleSetting(ByVal eType As eLocaleSetting) As String
        On Error GoTo L0
        Dim lRet As Integer
        Dim strTemp As String
        '10:
        strTemp = Space$(255)
        '20:
        lRet = GetLocaleInfo(LOCALE_USER_DEFAULT, eType, strTemp, 255)
        ' When the lookup returns 0, the buffer is returned as it stands.
        If lRet > 0 Then
            '30:
            GetLocaleSetting = Left(strTemp, lRet - 1)
        Else
            '40:
            GetLocaleSetting = strTemp
        End If
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.GetLocaleSetting", Err.Description & " (" & Erl() & ")")
    End Function

    'Check if any conversion is needed
    Private Function NeedsConversion(ByVal strLocal As String, ByVal strConvert As String, ByVal strUniversal As String, ByVal bToUniversal As Boolean) As Boolean
        ' Identical local and convert-from settings (case-insensitive) mean no work. Toward
        ' universal, any difference means work. Toward local, work happens only when the
        ' convert-from setting is the universal one, so data in some third format is left alone.
        ' Example: local "," with convert-from "." gives True both ways; convert-from ";" toward
        ' local gives False.
        On Error GoTo L0
        '10:
        If StrComp(strLocal, strConvert, vbTextCompare) = 0 Then
            NeedsConversion = False
            '20:
        ElseIf Not bToUniversal And Not StrComp(strConvert, strUniversal, vbTextCompare) = 0 Then
            NeedsConversion = False
        Else
            NeedsConversion = True
        End If
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.NeedsConversion", Err.Description & " (" & Erl() & ")")
    End Function

    ''' <summary>
    ''' Macro translation flag; compares the raw local ID with ConvertLocalizationID, which the
    ''' constructor sets to the universal form of that same ID.
    ''' </summary>
    Private Function NeedACValueConversion(ByVal bToUniversal As Boolean) As Boolean
        Return NeedsConversion(LocalizationID, ConvertLocalizationID, UNIVERSAL_LOCALIZATION_ID, bToUniversal)
    End Function
    Private Function NeedNumericConversion(ByVal bToUniversal As Boolean) As Boolean
        Return NeedsConversion(DecimalSymbol, ConvertDecimalSymbol, UNIVERSAL_DECIMAL_SYMBOL, bToUniversal)
    End Function
    ''' <summary>
    ''' With default settings, a machine whose short date pattern is already yyyy-MM-dd needs no
    ''' date work in either direction.
    ''' </summary>
    Private Function NeedDateConversion(ByVal bToUniversal As Boolean) As Boolean
        Return NeedsConversion(DateFormat, ConvertDateFormat, UNIVERSAL_DATE_FORMAT, bToUniversal)
    End Function
    ''' <summary>
    ''' Time flag compares TimeFormat, the long time pattern, with ConvertTimeFormat; with default
    ''' settings, an HH:mm:ss machine needs no time work.
    ''' </summary>
    Private Function NeedTimeConversion(ByVal bToUniversal As Boolean) As Boolean
        Return NeedsConversion(TimeFormat, ConvertTimeFormat, UNIVERSAL_TIME_FORMAT, bToUniversal)
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateValue
    '   Arguments       :   strValue    -   URL or Numeric value to be translated
    '                       lFieldType  -   SQL Field Type
    '                       bToUniversal-   direction of translation
    '   Returns         :   true if translation was done
    '   Description     :   translates field value to or from localized regional setup
    ' ******************************************************************************
    Private Function TranslateValue(ByRef strValue As String, ByVal lFieldType As Integer, _
            ByVal bToUniversal As Boolean, ByVal bNeedAcValueConversion As Boolean, _
            ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, _
             ByVal bNeedTimeConversion As Boolean) As Boolean
        ' Pipeline for one stored value: macro translation first, then at most one type conversion
        ' chosen by lFieldType. The result reports a change only when some step ran and the final
        ' text differs from the original, so callers write back only real changes.
        On Error GoTo L0

        Dim bRet As Boolean = False

        Dim strOrigValue As String = strValue
        ' An empty value returns False at once and is never passed to the macro object.
        If (Len(strValue) = 0) Then
            Exit Function
        End If

        ' After macro translation, a value whose first and last characters are the start and end
        ' delimiters returns with the macro step's own result, skipping the type conversions and
        ' the final change check. A default value made of a single macro therefore keeps its macro
        ' form even on a numeric field.
        If bNeedAcValueConversion Then
            '10:
            bRet = TranslateACValue(strValue, bToUniversal)
            '15:
            If (Left(strValue, 1) = m_oValvoNia.StartDelimiter And Right(strValue, 1) = m_oValvoNia.EndDelimiter) Then
                Return bRet
            End If
        End If

        '20:
        If ((bNeedNumericConversion And (lFieldType = SQL_NUMERIC Or lFieldType = SQL_DECIMAL Or lFieldType = SQL_REAL Or lFieldType = SQL_FLOAT Or lFieldType = SQL_DOUBLE))) Then
            strValue = TranslateNumeric(strValue, bToUniversal)
            bRet = True
        ElseIf (bNeedDateConversion And (lFieldType = SQL_DATE)) Then
            '30:
            strValue = TranslateDate(strValue, bToUniversal)
            bRet = True
        ElseIf (bNeedTimeConversion And (lFieldType = SQL_TIME)) Then
            ' Before parsing, the value's separator is aligned with the machine's time pattern.
            ' Example: a stored "14.30.00" with pattern "HH:mm:ss" uses "." while the pattern uses
            ' ":", so it becomes "14:30:00", which the current culture can parse.
            Dim strTimeFormat, strCurrentTimeFormat As String
            strTimeFormat = TimeFormat
            'AC stores time using the SystemTimeFormat set at registration, So 
            'need to normalize
            strCurrentTimeFormat = GetTimeSeparatorChar(strValue)
            ' Values containing neither ":" nor "." skip the alignment and go straight to parsing.
            If strCurrentTimeFormat = "." Or strCurrentTimeFormat = ":" Then
                'in case new time format uses the same separator, another normalization step is needed
                If GetTimeSeparatorChar(strTimeFormat) <> strCurrentTimeFormat Then
                    ConvertTimeSeparatorChar(strValue, GetTimeSeparatorChar(strTimeFormat))
                End If
            End If
            '40:
            strValue = TranslateTime(strValue, bToUniversal)
            bRet = True
        End If

        ' Equals compares ordinally, so a change only in letter case still counts here, even
        ' though Option Compare Text governs the = operator elsewhere in the file.
        Return (bRet And Not strOrigValue.Equals(strValue))

        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateValue", Err.Description & " (" & Erl() & ")")
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateACValue
    '   Arguments       :   strValue - macro String 
    '                       bToUniversal - direction of translation
    '   Returns         :   true for success
    '   Description     :   translates the macro to or from local to univesal Macros
    ' ******************************************************************************
    Private Function TranslateACValue(ByRef strValue As String, ByVal bToUniversal As Boolean) As Boolean
        ' Delegates to the macro object in the chosen direction and returns that call's boolean.
        ' Callers treat True as meaning strValue now holds text to write back, with no further
        ' comparison here.
        On Error GoTo L0
        '10:
        If bToUniversal Then
            Return m_oValvoNia.TranslateToUniversal(strValue)
        Else
            '20:
            Return m_oValvoNia.TranslateToLocal(strValue)
        End If
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateACValue", Err.Description & " (" & Erl() & ")")
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateReleaseLinkACValue
    '   Arguments       :   strValue - macro String 
    '                       bToUniversal - direction of translation
    '   Returns         :   true for success
    '   Description     :   translates the macro to or from local to univesal 
    '                       Macros for release link values
    ' ******************************************************************************
    Private Function TranslateReleaseLinkACValue(ByRef strValue As String, ByVal bToUniversal As Boolean) As Boolean
        ' Unlike TranslateACValue, this takes a translated copy from the macro object and decides
        ' itself. strValue is replaced and True returned only when the copy differs ignoring case,
        ' so a case-only difference is neither written nor reported; otherwise the function ends
        ' with its default False.
        On Error GoTo L0
        Dim tmpRLVal As String
        Dim blnRet As Boolean = False
        '10:
        If bToUniversal Then
            tmpRLVal = m_oValvoNia.TranslateMacroToUniversal(strValue)
        Else
            '20:
            tmpRLVal = m_oValvoNia.TranslateMacroToLocal(strValue)
        End If
        '30:
        If StrComp(strValue, tmpRLVal, vbTextCompare) <> 0 Then
            strValue = tmpRLVal
            Return True
        End If
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateReleaseLinkACValue", Err.Description & " (" & Erl() & ")")
        Return blnRet
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateNumeric
    '   Arguments       :   strValue - number to translate
    '                       bToUniversal - direction of translation
    '                           False if translation is from Universal to Local
    '                           True if translation is from Local to Universal
    '   Returns         :   Numeric Value using Localized Regional Setup
    '   Raises          :   on error
    '   Description     :   translates number from and to localized regional setup
    '                       depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslateNumeric(ByVal strValue As String, ByVal bToUniversal As Boolean) As String
        ' This is plain text replacement, not parsing, so thousands separators and other
        ' characters stay as they are. Example toward local on a comma machine: "1000.25" becomes
        ' "1000,25". On a machine whose symbol is already ".", the replacement changes nothing.
        On Error GoTo L0
        '10:
        If bToUniversal Then
            TranslateNumeric = Replace(strValue, DecimalSymbol, _
                UNIVERSAL_DECIMAL_SYMBOL)
        Else
            '20:
            TranslateNumeric = Replace(strValue, UNIVERSAL_DECIMAL_SYMBOL, _
                DecimalSymbol)
        End If
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateNumeric", Err.Description & " (" & Erl() & ")")
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateDate
    '   Arguments       :   strValue - date to translate
    '                       bToUniversal - direction of translation
    '                           False if translation is from Universal to Local
    '                           True if translation is from Local to Universal
    '   Returns         :   Date-as-string value
    '   Raises          :   on error
    '   Description     :   translates date from and to localized regional setup
    '                       depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslateDate(ByVal strValue As String, ByVal bToUniversal As Boolean) As String
        ' Parses with Date.TryParse under the current culture, so the input must be readable in
        ' the machine's format. Output uses yyyy-MM-dd toward universal or the culture's short
        ' date pattern toward local. Unparsable text comes back unchanged, which TranslateValue
        ' then reports as no change.
        Dim dtm As Date

        If Date.TryParse(strValue, dtm) Then
            If (bToUniversal) Then
                Return dtm.ToString(UNIVERSAL_DATE_FORMAT)
            Else
                Return dtm.ToString(DateFormat)
            End If
        Else
            Return strValue 'just return it as is.
        End If
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateTime
    '   Arguments       :   strValue - time to translate
    '                       bToUniversal - direction of translation
    '                           False if translation is from Universal to Local
    '                           True if translation is from Local to Universal
    '   Returns         :   Time-as-string value
    '   Raises          :   on error
    '   Description     :   translates time from and to localized regional setup
    '                       depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslateTime(ByRef strValue As String, _
            ByVal bToUniversal As Boolean) As String
        ' Uses the same parse rule as TranslateDate. Toward local the output is the culture's long
        ' time string, matching the pattern TimeFormat reports. Example toward universal: "2:30:00
        ' PM", on a culture that reads it, gives "14:30:00".
        Dim dtm As Date

        If Date.TryParse(strValue, dtm) Then
            If (bToUniversal) Then
                Return dtm.ToString(UNIVERSAL_TIME_FORMAT)
            Else
                'the default local timeformat used by AC is set by AC registration.
                Return dtm.ToLongTimeString()
            End If
        Else
            Return strValue 'just return it as is.
        End If
    End Function

    ' ******************************************************************************
    '   Function Name   :   ConvertTimeSeparatorChar
    '   Arguments       :   strValue - time to translate
    '                       strSepChar - the separator char to use
    '   Raises          :   on error
    '   Description     :   replaces time separator char with locale specific format
    '   Note            :   I'm assuming 8.3 release of AC will have the save time format
    '                       across all files. so this normalization won't be as crucial later.
    ' ******************************************************************************
    Private Sub ConvertTimeSeparatorChar(ByRef strValue As String, ByRef strSepChar As String)
        Dim iPos As Integer
        Dim strTimeSepChar As String = GetTimeSeparatorChar(strValue)

        iPos = InStr(1, strValue, strTimeSepChar, vbTextCompare)
        If iPos > 0 Then
            Mid(strValue, iPos, 1) = strSepChar

            iPos = InStr(iPos + 1, strValue, strTimeSepChar, vbTextCompare)
            If iPos > 0 Then
                Mid(strValue, iPos, 1) = strSepChar
            End If
        End If
    End Sub

    ''' <summary>
    ''' ":" wins over "." when both appear, and the result is empty when neither does; callers apply
    ''' it both to stored values and to the time pattern.
    ''' </summary>
    Private Function GetTimeSeparatorChar(ByRef strValue As String) As String
        'AC stores time using a consistent '.' as separator char across all files no matter what
        Dim strSepChar As String = ""
        Dim iPos As Integer = InStr(1, strValue, ":", vbTextCompare)
        If iPos > 0 Then
            strSepChar = ":"
        Else
            iPos = InStr(1, strValue, ".", vbTextCompare)
            If iPos > 0 Then
                strSepChar = "."
            End If
        End If
        Return strSepChar
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateReleaseLinkDB
    '   Arguments       :   oDatabase - Database to translate
    '                       bToUniversal - direction of translation
    '                           False if translation is from Universal to Local
    '                           True if translation is from Local to Universal
    '   Description     :   translates Release Link Source from and to localized
    '                       regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateReleaseLinkDB(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, _
            ByRef oBatchClassIDs As Dictionary(Of String, String), _
            ByVal bToUniversal As Boolean)
        ' Only ReleaseLink rows with SourceType 2 are read. Each Source is translated with the
        ' copy-and-compare rule and rewritten only on a real change.
        On Error GoTo L0
        Dim strTemp, strSql, batchID As String
        strSql = "SELECT ReleaseLinkID, Source FROM ReleaseLink WHERE SourceType=2"

        ' With batch class IDs, the query joins ReleaseSetup to keep only links of those classes;
        ' the IDs are the dictionary's values, not its keys. A missing or empty dictionary visits
        ' every SourceType 2 link.
        If Not oBatchClassIDs Is Nothing AndAlso oBatchClassIDs.Count > 0 Then
            strSql = "SELECT ReleaseLink.ReleaseLinkID, ReleaseLink.Source FROM ReleaseSetup INNER JOIN ReleaseLink ON ReleaseSetup.RelSetupID = ReleaseLink.RelSetupID WHERE ReleaseLink.SourceType=2 AND ("
            '10
            For Each batchID In oBatchClassIDs.Values
                '20
                strSql += "ReleaseSetup.BatchDefID=" + batchID
                '30
                If (oBatchClassIDs.Count > 1) Then
                    strSql += " OR "
                End If
            Next
            strSql += ")"
            ' Each ID is followed by " OR " when there is more than one, and the dangling one is
            ' removed here. Example with values 5 and 7: "(ReleaseSetup.BatchDefID=5 OR
            ' ReleaseSetup.BatchDefID=7 OR )" becomes "(...=5 OR ...=7 )". A single ID gets no OR
            ' at all.
            strSql = Replace(strSql, "OR )", ")", , , vbTextCompare)
        End If
        '40
        Using oValueRec As KcRecordset = New KcRecordset(oDatabase.OpenRecordset(strSql))
            oValueRec.Table = "ReleaseLink"
            '50:
            Do While Not oValueRec.EOF
                '60:
                strTemp = oValueRec.FieldValueString("Source")
                '70:
                If TranslateReleaseLinkACValue(strTemp, bToUniversal) Then
                    '80:
                    oValueRec.Edit()
                    '90:
                    oValueRec.FieldValue("Source") = strTemp
                    '100:
                    oValueRec.Update()
                End If
                '110:
                oValueRec.MoveNext()
            Loop
            '12:
        End Using
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateReleaseLinkDB", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslateReleaseLinkXML
    '   Arguments       :   deRoot - root data element
    '                       bToUniversal - direction of translation
    '                           False if translation is from Universal to Local
    '                           True if translation is from Local to Universal
    '   Description     :   translates Release Link Source from and to localized
    '                       regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslateReleaseLinkXML(ByRef delRoot As RENLETEC.Xml.DataElement, ByVal bToUniversal As Boolean) As Boolean
        ' XML counterpart of TranslateReleaseLinkDB: it uses the same SourceType 2 filter and the
        ' same change rule, and returns True when at least one Source attribute was rewritten.
        On Error GoTo L0
        '40:
        Dim iter As IEnumerator = delRoot.FindChildElementsByQuery("//ReleaseLink[@SourceType=""2""]")
        Dim deChild As RENLETEC.Xml.DataElement          ' Child object of delRoot.
        Dim strTemp As String
        Dim bRet As Boolean
        Do While iter.MoveNext()
            deChild = CType(iter.Current, RENLETEC.Xml.DataElement)
            '50:
            strTemp = deChild.GetStringAttribute("Source")
            '60:
            If TranslateReleaseLinkACValue(strTemp, bToUniversal) Then
                '70:
                deChild.SetStringAttribute("Source", strTemp)
                bRet = True
            End If
        Loop
        Return bRet

        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateReleaseLinkXML", Err.Description & " (" & Erl() & ")")
        Return bRet
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateEndorserDb
    '   Arguments       :   oDatabase - Database to translate
    '                       bToUniversal - direction of translation
    '                           False if translation is from Universal to Local
    '                           True if translation is from Local to Universal
    '   Description     :   translates Endorser EAFormatString from and to localized
    '                       regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateEndorserDb(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oBatchClassIDs As Dictionary(Of String, String), ByVal bToUniversal As Boolean)
        ' Without IDs, only batch classes with a non-empty EAFormatString are read. With IDs, the
        ' listed classes are read whatever their string, and ACValueTranslation then skips null
        ' values. The OR list is built and cleaned up as in the release link query.
        On Error GoTo L0
        Dim strSql As String
        If (oBatchClassIDs Is Nothing OrElse oBatchClassIDs.Count = 0) Then
            strSql = "SELECT BatchDefID,EAFormatString FROM BatchDef WHERE LEN(EAFormatString)>0"
        Else
            Dim batchID As String
            strSql = "SELECT BatchDefID, EAFormatString FROM BatchDef WHERE ("
            '10
            For Each batchID In oBatchClassIDs.Values
                '20
                strSql += "BatchDefID=" + batchID
                '30
                If (oBatchClassIDs.Count > 1) Then
                    strSql += " OR "
                End If
            Next
            strSql += ")"
            strSql = Replace(strSql, "OR )", ")", , , vbTextCompare)
        End If
        '50:
        ACValueTranslation(oDatabase, strSql, bToUniversal, "EAFormatString")

        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateEndorserDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslateEndorserXml
    '   Arguments       :   delRoot - root data element
    '                       bToUniversal - direction of translation
    '   Description     :   translates Endorser EAFormatString from and to localized
    '                       regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslateEndorserXml(ByRef delRoot As RENLETEC.Xml.DataElement, ByVal bToUniversal As Boolean) As Boolean
        ' Selects BatchClass elements whose EAFormatString attribute is not empty and rewrites it
        ' whenever the macro object reports success, so the result depends on that report rather
        ' than on a text comparison.
        Dim strEAFormat As String
        Dim bRet As Boolean
        On Error GoTo L0
        '40:
        Dim iter As IEnumerator = delRoot.FindChildElementsByQuery("// BatchClass [@EAFormatString != """" ]")
        Dim deBC As RENLETEC.Xml.DataElement          ' Child object of delRoot.
        Do While iter.MoveNext()
            deBC = CType(iter.Current, RENLETEC.Xml.DataElement)
            '50:
            strEAFormat = deBC.GetStringAttribute("EAFormatString")
            '60:
            If TranslateACValue(strEAFormat, bToUniversal) Then
                '70:
                deBC.SetStringAttribute("EAFormatString", strEAFormat)
                bRet = True
            End If
        Loop
        Return bRet
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateEndorserXml", Err.Description & " (" & Erl() & ")")
        Return bRet
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateBatchNameFormatDB
    '   Arguments       :   oDatabase - Database to translate
    '                       bToUniversal - direction of translation
    '   Description     :   translates Batch name format from and to localized
    '                       regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateBatchNameFormatDB(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oBatchClassIDs As Dictionary(Of String, String), ByVal bToUniversal As Boolean)
        ' Skipped when DBIncludes finds the table's introduction version above the database's
        ' schema version.
        On Error GoTo L0
        If Not DBIncludes(oDatabase, "AscentCaptureSetup", "BatchDefNameFormat") Then
            Exit Sub
        End If

        Dim bUseBatchClassIDColl As Boolean = False
        If Not oBatchClassIDs Is Nothing Then '4.1 and above
            bUseBatchClassIDColl = (oBatchClassIDs.Count > 0)
        End If

        Dim strBatchNameFormat As String
        strBatchNameFormat = "SELECT BatchDefID, BatchNameFormat FROM BatchDefNameFormat"

        If bUseBatchClassIDColl Then 'only 4.1+
            Dim batchID As String
            ' Here the filter is an IN list: each value gets a trailing comma and the final ",)"
            ' is collapsed, so values 5 and 7 give "IN(5,7)".
            strBatchNameFormat = strBatchNameFormat + " WHERE BatchDefID IN("
            '10
            For Each batchID In oBatchClassIDs.Values
                strBatchNameFormat = strBatchNameFormat + batchID + ","
            Next
            strBatchNameFormat = strBatchNameFormat + ")"
            strBatchNameFormat = Replace(strBatchNameFormat, ",)", ")", , , vbTextCompare)
        End If

        '50:
        ACValueTranslation(oDatabase, strBatchNameFormat, bToUniversal, "BatchNameFormat")
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateBatchNameFormatDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslateBatchNameFormatXml
    '   Arguments       :   delRoot - root data element
    '                       bToUniversal - direction of translation
    '   Description     :   translate batch name format from and to localized regional
    '                       setting depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslateBatchNameFormatXml(ByRef delRoot As RENLETEC.Xml.DataElement, ByVal bToUniversal As Boolean) As Boolean

        ' Same rule as TranslateEndorserXml, applied to BatchDefNameFormat elements with a
        ' non-empty BatchNameFormat attribute.
        Dim strBatchNameFormat As String
        Dim bRet As Boolean
        On Error GoTo L0
        '40:
        Dim iter As IEnumerator = delRoot.FindChildElementsByQuery("// BatchDefNameFormat [@BatchNameFormat != """" ]")
        Dim deBC As RENLETEC.Xml.DataElement
        Do While iter.MoveNext()
            deBC = CType(iter.Current, RENLETEC.Xml.DataElement)
            '50:
            strBatchNameFormat = deBC.GetStringAttribute("BatchNameFormat")
            '60:
            If TranslateACValue(strBatchNameFormat, bToUniversal) Then
                '70:
                deBC.SetStringAttribute("BatchNameFormat", strBatchNameFormat)
                bRet = True
            End If
        Loop
        Return bRet
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateBatchNameFormatXml", Err.Description & " (" & Erl() & ")")
        Return bRet
    End Function

    ' ******************************************************************************
    '   Function Name   :   GetFieldDefsIDColl
    '   Arguments       :   oDatabase - Database to read
    '   Returns         :   collection that holds FieldDefID, FieldDefType pairs
    '                       FieldDefId serves as a key.
    '   Raises          :   on error
    '   Description     :   retrieves a collection of Field definitions IDs and Types
    '                       and stores it in a member variable.
    ' ******************************************************************************
    Private Function GetFieldDefsIDColl(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase) As Dictionary(Of Integer, Integer)
        ' Loads the FieldDef ID-to-Type map only on the first call. Later calls return the cached
        ' map even when given another database, so every lookup in this instance uses the types
        ' from the first database passed.
        On Error GoTo L0
        '10:
        If (m_oFieldDefIDColl Is Nothing) Then
            m_oFieldDefIDColl = GetPairsFromTable(oDatabase, "FieldDef", "FieldDefID", "Type")
        End If
        '50:
        Return m_oFieldDefIDColl
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.GetFieldDefsIDColl", Err.Description & " (" & Erl() & ")")
    End Function

    Private Function GetPairsFromTable(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByVal strTable As String, ByVal strCollectionKeyColumn As String, ByVal strCollectionValueColumn As String) As Dictionary(Of Integer, Integer)
        ' Reads two integer columns from a whole table into a dictionary. When a key repeats, the
        ' first row's value is kept and later ones are ignored; an empty table yields an empty
        ' dictionary.
        On Error GoTo L0
        Dim oFieldsDefCollection As New Dictionary(Of Integer, Integer)
        Dim strSql As String
        strSql = "SELECT " & strCollectionKeyColumn & "," & strCollectionValueColumn & " FROM " & strTable
        '20:
        Using rst As KcRecordset = New KcRecordset(oDatabase.OpenRecordset(strSql))
            With rst
                Do While Not .EOF
                    If Not oFieldsDefCollection.ContainsKey(.FieldValueLong(strCollectionKeyColumn)) Then
                        oFieldsDefCollection.Add(.FieldValueLong(strCollectionKeyColumn), .FieldValueLong(strCollectionValueColumn))
                    End If
                    '30:
                    .MoveNext()
                Loop
                '40:
                .Close()
            End With
        End Using
        Return oFieldsDefCollection
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.GetPairsFromTable", Err.Description & " (" & Erl() & ")")
        Return oFieldsDefCollection
    End Function

    ' ******************************************************************************
    '   Function Name   :   GetFieldDefsNameCollFromXml
    '   Arguments       :   delRoot - root data element
    '   Returns         :   collection that holds FiledDefName, SqlType pairs
    '   Raises          :   on error
    '   Description     :   retrieves a collection of Field definitions Names and Types
    '                       stores it in a member variable if it hasn't been done already.
    ' ******************************************************************************
    Private Function GetFieldDefsNameCollFromXml(ByVal delRoot As RENLETEC.Xml.DataElement) As Dictionary(Of String, Integer)
        ' Built once from every FieldType element in the first root passed; a repeated Name
        ' overwrites the earlier SqlType, unlike the first-wins rule of GetPairsFromTable. A later
        ' call with another root still returns this cached map.
        Dim iSqlType As Integer
        Dim strFieldName As String
        On Error GoTo L0
        '10:
        If (m_oFieldDefNameColl Is Nothing) Then
            '20:
            m_oFieldDefNameColl = New Dictionary(Of String, Integer)
            '30:
            Dim iter As IEnumerator = delRoot.FindChildElementsByQuery("//FieldType")
            Dim deFld As RENLETEC.Xml.DataElement          ' Child object of delRoot.
            '40:
            Do While iter.MoveNext()
                deFld = CType(iter.Current, RENLETEC.Xml.DataElement)
                '50:
                iSqlType = deFld.GetIntAttribute("SqlType")
                '60:
                strFieldName = deFld.GetStringAttribute("Name")
                '70:
                m_oFieldDefNameColl.Item(strFieldName) = iSqlType
            Loop
        End If
        '80:
        Return m_oFieldDefNameColl
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.GetFieldDefsNameCollFromXml", Err.Description & " (" & Erl() & ")")
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateIndexFieldDefDb
    '   Arguments       :   oDatabase - Database to translate
    '                       oClassIDs - IDs of the classes to translate
    '                       strIDName - name of the class ID column
    '                       bToUniversal - direction of translation
    '   Description     :   translates separators for dollar and percentage from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateIndexFieldDefDb(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oClassIDs As Dictionary(Of String, String), ByVal strIDName As String, ByVal bToUniversal As Boolean, ByRef bNeedAcValueConversion As Boolean, _
    ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, ByVal bNeedTimeConversion As Boolean)
        ' Returning early here also leaves the IndexFieldID map unfilled, so a later runtime pass
        ' on a database without joins translates no index field values.
        If Not (bNeedAcValueConversion Or bNeedNumericConversion Or bNeedDateConversion Or bNeedTimeConversion) Then
            Exit Sub
        End If

        On Error GoTo L0
        ' The dirty flags live outside the loop and are cleared right after their column is
        ' written, so one row's change never causes a write on the next row.
        Dim bMacroDirty, bActualDirty As Boolean
        bMacroDirty = False
        bActualDirty = False
        Dim strMacroValue, strActualValue As String
        Dim strSql, strClassID As String
        Dim oFieldDefCollection As Dictionary(Of Integer, Integer)
        strSql = "SELECT IndexFieldID, FieldDefID, DefaultValMacro, DefaultValActual FROM IndexField"

        ' strIDName chooses the filter column, DocDefID or FolderDefID; without IDs, every
        ' IndexField row is visited.
        If Not oClassIDs Is Nothing AndAlso oClassIDs.Count > 0 Then
            strSql += " WHERE ("
            '10:
            For Each strClassID In oClassIDs.Values
                '20:
                strSql += strIDName + "=" + strClassID
                '30:
                If (oClassIDs.Count > 1) Then
                    strSql += " OR "
                End If
            Next
            strSql += ")"
            strSql = Replace(strSql, "OR )", ")", , , vbTextCompare)
        End If
        '40:
        Using rst As KcRecordset = New KcRecordset(oDatabase.OpenRecordset(strSql))
            rst.Table = "IndexField"
            '50:
            oFieldDefCollection = GetFieldDefsIDColl(oDatabase)
            '60:
            Do While Not rst.EOF
                '70:
                strMacroValue = rst.FieldValueString("DefaultValMacro")
                ' Each value's type comes from its FieldDefID through the cached FieldDef map; a
                ' FieldDefID missing from that map raises, and the error handler ends the whole
                ' step.
                If Len(strMacroValue) > 0 Then
                    '80:
                    If TranslateValue(strMacroValue, oFieldDefCollection.Item(rst.FieldValueLong("FieldDefID")), bToUniversal, _
                                 bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then _
                         bMacroDirty = True
                End If
                '90:
                strActualValue = rst.FieldValueString("DefaultValActual")
                If Len(strActualValue) > 0 Then
                    '100:
                    If TranslateValue(strActualValue, oFieldDefCollection.Item(rst.FieldValueLong("FieldDefID")), bToUniversal, _
                                 bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then _
                         bActualDirty = True
                End If
                ' One Edit and Update per row covers both columns, writing only the ones that
                ' changed.
                If (bMacroDirty Or bActualDirty) Then
                    With rst
                        '110:
                        .Edit()
                        If (bMacroDirty) Then
                            '120:
                            .FieldValue("DefaultValMacro") = strMacroValue
                            bMacroDirty = False
                        End If
                        If (bActualDirty) Then
                            '130:
                            .FieldValue("DefaultValActual") = strActualValue
                            bActualDirty = False
                        End If
                        '140:
                        .Update()
                    End With
                End If
                ' Recorded for every visited row, changed or not. The first FieldDefID seen for an
                ' IndexFieldID is kept, including across the document and folder passes.
                If Not m_oIndexFieldDefsIDColl.ContainsKey(rst.FieldValueLong("IndexFieldID")) Then
                    '142:
                    m_oIndexFieldDefsIDColl.Add(rst.FieldValueLong("IndexFieldID"), rst.FieldValueLong("FieldDefID"))
                End If

                '145:
                rst.MoveNext()
            Loop
            '150:
            rst.Close()
        End Using
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateIndexFieldDefDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslateIndexFieldDefXml
    '   Arguments       :   delRoot - root data element
    '                       bToUniversal - direction of translation
    '   Description     :   translates separators for dollar and percentage from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslateIndexFieldDefXml(ByRef delRoot As RENLETEC.Xml.DataElement, _
            ByVal bToUniversal As Boolean, _
            ByVal bNeedAcValueConversion As Boolean, _
        ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, ByVal bNeedTimeConversion As Boolean) As Boolean
        ' Visits every IndexFieldDefinition element, finds its type by FieldTypeName in the name
        ' map, and translates DefaultValMacro and DefaultValue independently. A type name missing
        ' from the map raises, and empty values are left as they are since TranslateValue reports
        ' no change for them.
        On Error GoTo L0
        '40:
        Dim iter As IEnumerator
        Dim deIndex As RENLETEC.Xml.DataElement          ' Child object of delRoot.
        Dim strTemp As String
        Dim strValue As String
        Dim bRet As Boolean
        Dim dFieldDefs As Dictionary(Of String, Integer) = GetFieldDefsNameCollFromXml(delRoot)

        '50:
        iter = delRoot.FindChildElementsByQuery("//IndexFieldDefinition")

        Do While iter.MoveNext()
            deIndex = CType(iter.Current, RENLETEC.Xml.DataElement)
            '60:
            strTemp = deIndex.GetStringAttribute("DefaultValMacro")
            '70:
            If TranslateValue(strTemp, dFieldDefs.Item(deIndex.GetStringAttribute("FieldTypeName")), bToUniversal, _
                bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then
                '80:
                deIndex.SetStringAttribute("DefaultValMacro", strTemp)
                bRet = True
            End If

            strValue = deIndex.GetStringAttribute("DefaultValue")
            '100:
            If TranslateValue(strValue, dFieldDefs.Item(deIndex.GetStringAttribute("FieldTypeName")), bToUniversal, _
                bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then
                '110:
                deIndex.SetStringAttribute("DefaultValue", strValue)
                bRet = True
            End If
        Loop

        Return bRet
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateIndexFieldDefXml", Err.Description & " (" & Erl() & ")")
        Return bRet
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateUserFieldDefDb
    '   Arguments       :   oDatabase - Database to translate
    '                       bToUniversal - direction of translation
    '   Description     :   translates UserFieldDef table's regional setting
    '                       (DefaulActual, DefaultMacro) from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateUserFieldDefDb(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oBatchClassIDs As Dictionary(Of String, String), ByVal bToUniversal As Boolean, _
      ByRef bNeedAcValueConversion As Boolean, ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, ByVal bNeedTimeConversion As Boolean)
        ' As with index field definitions, returning early leaves the UserFldDefID map unfilled,
        ' so the runtime non-join path then translates no user field values.
        If Not (bNeedAcValueConversion Or bNeedNumericConversion Or bNeedDateConversion Or bNeedTimeConversion) Then
            Exit Sub
        End If

        On Error GoTo L0
        Dim bMacroDirty, bActualDirty As Boolean
        bMacroDirty = False
        bActualDirty = False
        Dim strMacroValue, strActualValue, strClassID As String

        Dim strSql As String = "SELECT UserFldDefID,FieldDefID,DefaultValMacro,DefaultValActual FROM UserFldDef"

        ' Filtered by BatchDefID, with the OR list built and cleaned up as in the other setup
        ' queries.
        If Not oBatchClassIDs Is Nothing AndAlso oBatchClassIDs.Count > 0 Then
            strSql += " WHERE ("
            '10:
            For Each strClassID In oBatchClassIDs.Values
                '20:
                strSql += "BatchDefID=" + strClassID
                '30:
                If (oBatchClassIDs.Count > 1) Then
                    strSql += " OR "
                End If
            Next
            strSql += ")"
            strSql = Replace(strSql, "OR )", ")", , , vbTextCompare)
        End If
        Dim oFieldDefCollection As Dictionary(Of Integer, Integer)
        '50:
        Using rst As KcRecordset = New KcRecordset(oDatabase.OpenRecordset(strSql))
            ' Every visited row, changed or not, records its UserFldDefID-to-FieldDefID pair in
            ' the user field map, with a repeated key overwriting the earlier one; the runtime
            ' pass on databases without joins depends on this map.
            rst.Table = "UserFldDef"
            '60:
            oFieldDefCollection = GetFieldDefsIDColl(oDatabase)
            '70:
            Do While Not rst.EOF
                '80:
                strMacroValue = rst.FieldValueString("DefaultValMacro")
                If Len(strMacroValue) > 0 Then
                    '90:
                    If TranslateValue(strMacroValue, oFieldDefCollection.Item(rst.FieldValueLong("FieldDefID")), bToUniversal, _
                            bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then _
                        bMacroDirty = True
                End If
                '100:
                strActualValue = rst.FieldValueString("DefaultValActual")
                If Len(strActualValue) > 0 Then
                    '110:
                    If TranslateValue(strActualValue, oFieldDefCollection.Item(rst.FieldValueLong("FieldDefID")), bToUniversal, _
                                       bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then _
                         bActualDirty = True
                End If
                If (bMacroDirty Or bActualDirty) Then
                    Dim rset As KcRecordset = rst

                    '120:
                    rset.Edit()
                    If (bMacroDirty) Then
                        '130:
                        rset.FieldValue("DefaultValMacro") = strMacroValue
                        bMacroDirty = False
                    End If
                    If (bActualDirty) Then
                        '140:
                        rset.FieldValue("DefaultValActual") = strActualValue
                        bActualDirty = False
                    End If
                    '150:
                    rset.Update()
                    rset = Nothing
                End If
                '153:
                m_oUserFieldDefsIDColl(rst.FieldValueLong("UserFldDefID")) = rst.FieldValueLong("FieldDefID")
                '155:
                rst.MoveNext()
            Loop
            '180:
            rst.Close()
        End Using
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateUserFieldDefDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslateSuggestedValsDb
    '   Arguments       :   Database obj to translate
    '                       bToUniversal - direction of translation
    '   Description     :   translates regional settings (Text field) of Metadata
    '                       columns from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateSuggestedValsDb(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oFieldDefIDs As Dictionary(Of String, String), ByVal bToUniversal As Boolean, _
            ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, ByVal bNeedTimeConversion As Boolean)
        ' Suggested values get number, date and time conversion only, because macro translation is
        ' switched off by passing False. There is no early exit, so every selected MenuItem row is
        ' read even when no flag is set; TranslateValue then reports no change and nothing is
        ' written.
        On Error GoTo L0
        Dim bTextDirty As Boolean = False 'important for each call to TranslateDb function
        Dim oFieldDefCollection As Dictionary(Of Integer, Integer)   'collection stores FieldDefID/FieldDefType pairs
        Dim strText, strSql, strWhere, fieldDefID As String
        strSql = "SELECT * FROM MenuItem"

        Dim strFieldDefIDList As List(Of String) = New List(Of String)

        ' A FieldDefID IN filter is added only when the helper returns a non-empty expression;
        ' otherwise the whole MenuItem table is scanned.
        If Not oFieldDefIDs Is Nothing AndAlso oFieldDefIDs.Count > 0 Then
            For Each fieldDefID In oFieldDefIDs.Values
                strFieldDefIDList.Add(fieldDefID)
            Next

            strWhere = Config.GenerateSQLInExprList(strFieldDefIDList, "FieldDefID IN", "AND", True)
            strSql += If(strWhere.Equals(String.Empty), String.Empty, String.Format(" Where {0}", strWhere))
        End If

        '30:
        Using rst As KcRecordset = New KcRecordset(oDatabase.OpenRecordset(strSql))
            '32:
            rst.Table = "MenuItem"
            '35:
            oFieldDefCollection = GetFieldDefsIDColl(oDatabase)
            '40:
            Do While Not rst.EOF
                '50:
                strText = rst.FieldValueString("Text")
                ' Empty Text values are skipped; for the rest, a FieldDefID missing from the
                ' FieldDef map raises.
                If Len(strText) > 0 Then
                    '70:
                    If TranslateValue(strText, oFieldDefCollection.Item(rst.FieldValueLong("FieldDefID")), bToUniversal, False, _
                        bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then
                        rst.Edit()
                        rst.FieldValue("Text") = strText
                        '75:
                        rst.Update()
                    End If
                End If
                '80:
                rst.MoveNext()
            Loop
            '100:
            rst.Close()
        End Using
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateSuggestedValuesDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslateUserFieldDefXml
    '   Arguments       :   delRoot - root data element
    '                       bToUniversal - direction of translation
    '   Description     :   translates UserFieldDef tag's regional setting
    '                       (DefaulActual, DefaultMacro) from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslateUserFieldDefXml(ByRef delRoot As RENLETEC.Xml.DataElement, _
            ByVal bToUniversal As Boolean, _
        ByVal bNeedAcValueConversion As Boolean, ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, ByVal bNeedTimeConversion As Boolean) As Boolean
        ' Handles BatchFieldDefinition elements the same way TranslateIndexFieldDefXml handles
        ' index fields: the type comes from FieldTypeName, and the two default attributes are
        ' translated independently.
        On Error GoTo L0
        '50:
        Dim iter As IEnumerator
        Dim deUser As RENLETEC.Xml.DataElement          ' Child object of delRoot.
        Dim strValue As String
        Dim strTemp As String
        Dim bRet As Boolean
        Dim oFieldDefCollection As Dictionary(Of String, Integer) = GetFieldDefsNameCollFromXml(delRoot)

        '60:
        iter = delRoot.FindChildElementsByQuery("//BatchFieldDefinition")

        Do While iter.MoveNext()
            deUser = CType(iter.Current, RENLETEC.Xml.DataElement)
            '70:
            strTemp = deUser.GetStringAttribute("DefaultValMacro")
            '80:
            If TranslateValue(strTemp, oFieldDefCollection.Item(deUser.GetStringAttribute("FieldTypeName")), bToUniversal, _
                bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then
                '90:
                deUser.SetStringAttribute("DefaultValMacro", strTemp)
                bRet = True
            End If
            '100:
            strValue = deUser.GetStringAttribute("DefaultValue")
            '110:
            If TranslateValue(strValue, oFieldDefCollection.Item(deUser.GetStringAttribute("FieldTypeName")), bToUniversal, _
                 bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then
                '120:
                deUser.SetStringAttribute("DefaultValue", strValue)
                bRet = True
            End If
        Loop

        Return bRet
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateUserFieldDefXml", Err.Description & " (" & Erl() & ")")
        Return bRet
    End Function

    ''' <summary>
    ''' Suggested values sit under each FieldType element. That element's own SqlType drives the
    ''' conversion of every Value beneath its Values child, with macro translation off as in the
    ''' database step.
    ''' </summary>
    Private Function TranslateSuggestedValsXml(ByRef delRoot As RENLETEC.Xml.DataElement, _
                    ByVal bToUniversal As Boolean, _
                    ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, ByVal bNeedTimeConversion As Boolean) As Boolean
        On Error GoTo L0
        '60:
        Dim iter As IEnumerator = delRoot.FindChildElementsByQuery("//FieldType")
        Dim deFld As RENLETEC.Xml.DataElement = Nothing 'Metadata Column Element
        Dim deVal As RENLETEC.Xml.DataElement           ' Suggested Value dataelement
        Dim strText As String
        Dim bRet As Boolean, iFieldType As Integer

        ' Process Suggested Vals
        Do While iter.MoveNext()
            deFld = CType(iter.Current, RENLETEC.Xml.DataElement)
            iFieldType = deFld.GetIntAttribute("SqlType")

            ' The relative query is scoped to the current FieldType, so each value is converted
            ' with its own field's type.
            Dim iterVal As IEnumerator = deFld.FindChildElementsByQuery("Values//Value")
            Do While iterVal.MoveNext()
                deVal = CType(iterVal.Current, RENLETEC.Xml.DataElement)
                '100:
                strText = deVal.GetStringAttribute("Text")
                '80:
                If TranslateValue(strText, iFieldType, bToUniversal, False, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then
                    '90:
                    deVal.SetStringAttribute("Text", strText)
                    bRet = True
                End If
            Loop
        Loop

        Return bRet
        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateSuggestedValuesXml", Err.Description & " (" & Erl() & ")")
        Return bRet
    End Function

    ' ******************************************************************************
    '   Function Name   :   TranslateBatchTotalDb
    '   Arguments       :   oDatabase - Database to translate
    '                       bToUniversal - direction of translation
    '   Description     :   translates BatchTotal table's ExpectedTotal/ActualTotal
    '                       numeric columns from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateBatchTotalDb(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByVal bToUniversal As Boolean, ByRef bNeedNumericConversion As Boolean)
        ' Totals are numbers only, so this step runs only when the numeric flag is set, and it
        ' treats both columns as SQL_NUMERIC.
        If Not bNeedNumericConversion Then
            Exit Sub
        End If
        On Error GoTo L0
        Dim bActualDirty, bExpectedDirty As Boolean
        bActualDirty = False
        bExpectedDirty = False
        Dim strActualTotal, strExpectedTotal, strSql As String
        Dim oCommand As Galtarix.IkdoLib.KdoCommand
        oCommand = oDatabase.GetNewCommand("#", SQL_TIME)
        '10:
        strSql = "SELECT BatchID, BatchTotalID, ExpectedTotal, ActualTotal FROM BatchTotal WHERE BatchID=" & _
            oDatabase.FormatCommandValue("BatchTotal", "BatchID", BatchID, oCommand)
        oCommand.Command = strSql
        '30:
        Using oTotalRec As KcRecordset = New KcRecordset(oDatabase.OpenCommandRecordset(oCommand))
            '40:
            Do While Not oTotalRec.EOF
                strExpectedTotal = oTotalRec.FieldValueString("ExpectedTotal")
                '60:
                If TranslateValue(strExpectedTotal, SQL_NUMERIC, bToUniversal, False, bNeedNumericConversion, False, False) Then _
                bExpectedDirty = True
                '70:
                strActualTotal = oTotalRec.FieldValueString("ActualTotal")
                '80:
                If TranslateValue(strActualTotal, SQL_NUMERIC, bToUniversal, False, bNeedNumericConversion, False, False) Then _
                  bActualDirty = True
                ' Both totals of a row share one Edit and Update, and each dirty flag is cleared
                ' once its column is written, so the next row starts clean.
                If (bActualDirty Or bExpectedDirty) Then
                    Dim oRec As KcRecordset = oTotalRec
                    '90:
                    oRec.Edit()
                    If bExpectedDirty Then
                        '100:
                        oRec.FieldValue("ExpectedTotal") = strExpectedTotal
                        bExpectedDirty = False
                    End If
                    If bActualDirty Then
                        '110:
                        oRec.FieldValue("ActualTotal") = strActualTotal
                        bActualDirty = False
                    End If
                    '120:
                    oRec.Update()
                    oRec = Nothing
                End If
                '125:
                oTotalRec.MoveNext()
            Loop
            '130:
            oTotalRec.Close()
        End Using
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateBatchTotalDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslateIndexFieldDb
    '   Arguments       :   oDatabase - Database to translate
    '                       bToUniversal - direction of translation
    '   Description     :   translates IndexField Value from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateIndexFieldDB(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByVal bToUniversal As Boolean, _
    ByRef bNeedAcValueConversion As Boolean, ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, ByVal bNeedTimeConversion As Boolean)
        ' Runtime counterpart of TranslateIndexFieldDefDb for the stored field values of the batch
        ' in BatchID, skipped entirely when no flag is set.
        If Not (bNeedAcValueConversion Or bNeedNumericConversion Or bNeedDateConversion Or bNeedTimeConversion) Then
            Exit Sub
        End If

        On Error GoTo L0

        Dim iDefId, FieldType As Integer
        Dim strSql, strValue As String
        Dim oRecordset As Galtarix.IKdoLib.KdoRecordset
        Dim oCommand As Galtarix.IkdoLib.KdoCommand
        ' With joins, the projection view supplies each value's Type directly. Without them,
        ' BatchField rows carry only IndexFieldID, and the type is found in two steps through the
        ' maps filled during setup.
        If oDatabase.SupportsJoins Then
            oCommand = oDatabase.GetNewCommand("#", SQL_TIME)
            strSql = "SELECT BatchID, BatchFieldID, Value, Type FROM qryField_BASE_PROJECTION WHERE BatchID=" & _
                oDatabase.FormatCommandValue("BatchField", "BatchID", BatchID, oCommand)
            oCommand.Command = strSql
            oRecordset = oDatabase.OpenCommandRecordset(oCommand)
        Else
            strSql = "SELECT BatchID, BatchFieldID, Value, IndexFieldID FROM BatchField WHERE BatchID=" & BatchID
            oRecordset = oDatabase.OpenRecordset(strSql)
        End If
        '30:
        Using oValueRec As KcRecordset = New KcRecordset(oRecordset)
            '35:
            oValueRec.Table = "BatchField"
            '40:
            Do While Not oValueRec.EOF
                If oDatabase.SupportsJoins Then
                    FieldType = oValueRec.FieldValueLong("Type")
                Else
                    ' Example of the two-step lookup: IndexFieldID 12 maps to FieldDefID 3 in the
                    ' index map, and FieldDefID 3 maps to its Type in the FieldDef map. If the
                    ' maps are empty, Exit Do ends the loop and no value of the batch is
                    ' translated; an ID missing from a non-empty map raises.
                    If m_oIndexFieldDefsIDColl.Count > 0 AndAlso _
                        m_oFieldDefIDColl.Count > 0 Then
                        iDefId = m_oIndexFieldDefsIDColl.Item(oValueRec.FieldValueLong("IndexFieldID"))
                        FieldType = m_oFieldDefIDColl.Item(iDefId)
                    Else : Exit Do
                    End If
                End If
                '50:
                strValue = oValueRec.FieldValueString("Value")
                '60:
                If TranslateValue(strValue, FieldType, bToUniversal, _
                    bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, _
                    bNeedTimeConversion) _
                Then   'AC 4.0.2 KTM - Regional Setting Optimization
                    '100:
                    oValueRec.Edit()
                    '110:
                    oValueRec.FieldValue("Value") = strValue
                    '120:
                    oValueRec.Update()
                End If
                '125:
                oValueRec.MoveNext()
            Loop
            '180:
            oValueRec.Close()
        End Using
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateIndexFieldDB", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslateUserFieldDb
    '   Arguments       :  oDatabase  - Database to translate
    '                       bToUniversal - direction of translation
    '   Description     :   translates UserField columns from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslateUserFieldDb(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByVal bToUniversal As Boolean, _
    ByRef bNeedAcValueConversion As Boolean, ByVal bNeedNumericConversion As Boolean, ByVal bNeedDateConversion As Boolean, ByVal bNeedTimeConversion As Boolean)
        ' There is no early exit on the flags; with nothing to do, each row is still read, but
        ' TranslateValue reports no change and nothing is written.
        On Error GoTo L0

        Dim strValue, strSql As String
        ' With joins, the stored query qryUserField_002 runs with BatchID as its parameter and
        ' yields each value's Type; the nested Using blocks dispose the recordset, parameter and
        ' command wrappers in reverse order.
        If (oDatabase.SupportsJoins) Then
            '10:
            Using oCommand As KcCommand = New KcCommand(oDatabase.GetNewCommand("qryUserField_002", 0))
                '15:
                Using oParameter As KcParameter = New KcParameter(oCommand.AddParameter("BatchID", BatchID, 0, 0))
                    '20:
                    Using oValueRec As KcRecordset = New KcRecordset(oCommand.OpenRecordset())
                        '25:
                        oValueRec.Table = "UserField"
                        '30:
                        Do While Not oValueRec.EOF
                            '40:
                            strValue = oValueRec.FieldValueString("Value")
                            '50:
                            If TranslateValue(strValue, oValueRec.FieldValueLong("Type"), bToUniversal, bNeedAcValueConversion, _
                                bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then
                                '60:
                                oValueRec.Edit()
                                '70:
                                oValueRec.FieldValue("Value") = strValue
                                '80:
                                oValueRec.Update()
                            End If
                            '85:
                            oValueRec.MoveNext()
                        Loop
                    End Using
                End Using
            End Using
        Else
            ' Without joins, both setup maps must be non-empty or the step does nothing.
            ' Otherwise, each row's UserFldDefID leads to a FieldDefID and then to its Type, and a
            ' key missing from either map raises.
            If (m_oUserFieldDefsIDColl.Count > 0 AndAlso m_oFieldDefIDColl.Count > 0) Then
                Dim oCommand As Galtarix.IkdoLib.KdoCommand
                Dim iUserDefId As Integer
                oCommand = oDatabase.GetNewCommand("#", SQL_TIME)
                Using oComm As KcCommand = New KcCommand(oCommand)
                    strSql = "SELECT BatchID, UserFieldID, Value, UserFldDefID FROM UserField WHERE UserField.BatchID=" & _
                        oDatabase.FormatCommandValue("UserField", "BatchID", BatchID, oCommand)
                    oCommand.Command = strSql
                    '200:
                    Using oValueRec As KcRecordset = New KcRecordset(oDatabase.OpenCommandRecordset(oCommand))
                        '300:
                        Do While Not oValueRec.EOF
                            '310:
                            strValue = oValueRec.FieldValueString("Value")
                            iUserDefId = m_oUserFieldDefsIDColl.Item(oValueRec.FieldValueLong("UserFldDefID"))
                            '320:
                            If TranslateValue(strValue, m_oFieldDefIDColl.Item(iUserDefId), bToUniversal, bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion) Then
                                oValueRec.Edit()
                                '330:
                                oValueRec.FieldValue("Value") = strValue
                                '340:
                                oValueRec.Update()
                            End If
                            '350:
                            oValueRec.MoveNext()
                        Loop
                        '400:
                    End Using
                End Using
            End If
        End If

        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateUserFieldDB", Err.Description & " (" & Erl() & ")")
    End Sub


    ' ******************************************************************************
    '   Function Name   :   TranslatePDFPropertyDB
    '   Arguments       :   oDatabase - Database to translate
    '                       bToUniversal - direction of translation
    '   Description     :   translates PDFPropery table from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Sub TranslatePDFPropertyDB(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oBatchClassIDs As Dictionary(Of String, String), ByVal bToUniversal As Boolean)
        ' Skipped when the schema predates the PDFProperty table. Only SourceType 3 rows are read;
        ' the optional batch class filter is joined to that condition with AND, and empty Source
        ' values are left alone.
        On Error GoTo L0

        If Not DBIncludes(oDatabase, "AscentCaptureSetup", "PDFProperty") Then
            Exit Sub
        End If

        Dim strSourceValue As String
        Dim strSql, clsID As String
        strSql = "SELECT PDFPropertyID, BatchDefID, SourceType, Source FROM PDFProperty WHERE SourceType=3"

        '10:
        If Not oBatchClassIDs Is Nothing AndAlso oBatchClassIDs.Count > 0 Then
            '20:
            strSql += " AND ("
            '30:
            For Each clsID In oBatchClassIDs.Values
                '40:
                strSql += "BatchDefID=" + clsID
                '50:
                If (oBatchClassIDs.Count > 1) Then
                    strSql += " OR "
                End If
            Next
            strSql += ")"
            '55:
            strSql = Replace(strSql, "OR )", ")", , , vbTextCompare)
        End If
        '60:
        Using rst As KcRecordset = New KcRecordset(oDatabase.OpenRecordset(strSql))
            '70:
            rst.Table = "PDFProperty"
            '80:
            Do While Not rst.EOF
                '90:
                strSourceValue = rst.FieldValueString("Source")
                ' Uses the copy-and-compare macro translation, so only a change beyond letter case
                ' is written.
                If Len(strSourceValue) > 0 Then
                    '100:
                    If TranslateReleaseLinkACValue(strSourceValue, bToUniversal) Then
                        '110:
                        rst.Edit()
                        '120:
                        rst.FieldValue("Source") = strSourceValue
                        '130:
                        rst.Update()
                    End If
                End If
                '140:
                rst.MoveNext()
            Loop
            '150:
        End Using
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslatePDFPropertyDb", Err.Description & " (" & Erl() & ")")
    End Sub

    ' ******************************************************************************
    '   Function Name   :   TranslatePDFPropertyXML
    '   Arguments       :   delRoot - root data element
    '                       bToUniversal - direction of translation
    '   Description     :   translates PDFPropery table from and to
    '                       universal regional setup depending on which direction is specified
    ' ******************************************************************************
    Private Function TranslatePDFPropertyXML(ByRef delRoot As RENLETEC.Xml.DataElement, ByVal bToUniversal As Boolean) As Boolean
        ' XML counterpart that selects PDFProperty elements whose SourceType attribute is 3 and
        ' returns True when any Source was rewritten.
        On Error GoTo L0
        '40:
        Dim iter As IEnumerator = delRoot.FindChildElementsByQuery("//PDFProperty[@SourceType=""3""]")
        Dim dePdf As RENLETEC.Xml.DataElement          ' Child object of delRoot.
        Dim strSourceValue As String
        Dim bRet As Boolean
        Do While iter.MoveNext()
            dePdf = CType(iter.Current, RENLETEC.Xml.DataElement)
            '50:
            strSourceValue = dePdf.GetStringAttribute("Source")
            '60:
            If TranslateReleaseLinkACValue(strSourceValue, bToUniversal) Then
                '70:
                dePdf.SetStringAttribute("Source", strSourceValue)
                bRet = True
            End If
        Loop
        Return bRet

        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslatePDFPropertyXML", Err.Description & " (" & Erl() & ")")
        Return bRet
    End Function

    ' ************************************************************************************************
    '   Function Name   :   ACValueTranslation
    '   Arguments       :   oDatabase           - Database to translate
    '                       strSql              - SQL string
    '                       bToUniversal        - direction of translation
    '                       strField            - Value that should be translated
    '   Raises          :   on error
    '   Description     :   translates macros and Values
    ' ************************************************************************************************
    Private Sub ACValueTranslation(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, _
                                    ByVal strSql As String, _
                                    ByVal bToUniversal As Boolean, _
                                    ByVal strField As String)
        ' Shared by the endorser and batch name format steps; strField must be one of the columns
        ' selected by strSql. Null values are skipped, and any other value is converted to text,
        ' translated, and written back when the macro object reports success.
        On Error GoTo L0
        Dim strTemp As String
        Dim obj As Object
        '10:
        Using rec As KcRecordset = New KcRecordset(oDatabase.OpenRecordset(strSql))
            '20:
            Do While Not rec.EOF
                obj = rec.FieldValue(strField)
                If Not IsDBNull(obj) Then
                    strTemp = CStr(obj)
                    '40:
                    If TranslateACValue(strTemp, bToUniversal) Then
                        '50:
                        rec.Edit()
                        '60:
                        rec.FieldValue(strField) = strTemp
                        '70:
                        rec.Update()
                    End If
                End If
                '75:
                rec.MoveNext()
            Loop
            '80:
        End Using
        Exit Sub
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.ACValueTranslation", Err.Description & " (" & Erl() & ")")
    End Sub

    Private Function TranslateSetupXML(ByRef delRoot As RENLETEC.Xml.DataElement, ByVal bToUniversal As Boolean) As Boolean
        ' Mirrors SetupDB for an XML tree: the flags are computed once, then each element family
        ' is translated. The results are combined with Or, which evaluates both operands, so every
        ' translator runs even after one has reported a change; the return is True if any did.
        On Error GoTo L0
        Dim bRet As Boolean
        '10:
        Dim bNeedAcValueConversion As Boolean = NeedACValueConversion(bToUniversal)
        '20:
        Dim bNeedNumericConversion, bNeedDateConversion As Boolean
        bNeedNumericConversion = NeedNumericConversion(bToUniversal)
        '30:
        bNeedDateConversion = NeedDateConversion(bToUniversal)
        '40:
        Dim bNeedTimeConversion As Boolean = NeedTimeConversion(bToUniversal)
        '50:
        bRet = TranslateReleaseLinkXML(delRoot, bToUniversal)
        '60:
        bRet = bRet Or TranslateEndorserXml(delRoot, bToUniversal)
        '65:
        bRet = bRet Or TranslateSuggestedValsXml(delRoot, bToUniversal, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)
        '70:
        bRet = bRet Or TranslateIndexFieldDefXml(delRoot, bToUniversal, bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)
        '80:
        bRet = bRet Or TranslateUserFieldDefXml(delRoot, bToUniversal, bNeedAcValueConversion, bNeedNumericConversion, bNeedDateConversion, bNeedTimeConversion)
        '90:
        bRet = bRet Or TranslatePDFPropertyXML(delRoot, bToUniversal)
        '100:
        bRet = bRet Or TranslateBatchNameFormatXml(delRoot, bToUniversal)

        Return bRet

        Exit Function
L0:
        Err.Raise(Err.Number, "clsRegionalConverter.TranslateSetupXML", Err.Description & " (" & Erl() & ")")
    End Function

    ''' <summary>
    ''' True when the table's introduction version is not above the schema version recorded for
    ''' strRoot. Example: a database at 7 with a table introduced at 8 gives False, so the caller
    ''' skips that table; equal versions give True.
    ''' </summary>
    Private Function DBIncludes(ByRef oDatabase As Galtarix.IKdoLib.IKdoDatabase, ByVal strRoot As String, ByVal strTable As String) As Boolean
        Dim iDBVer, iTableVer As Integer

        'Look at the database version first.
        iDBVer = oDatabase.SchemaVersion(strRoot)

        'Now, get the database version this table was introduced.
        iTableVer = oDatabase.Schema.Table(strTable).DatabaseVersion

        Return Not (iTableVer > iDBVer)
    End Function
End Class
