' Expands brace-delimited macros in text into values taken from the sessions, batch, batch
' definition, document, environment and clock, and checks whether macros fit a given SQL type.
' Callers first hand in sessions, batch, batch definition and document through the write-only
' properties. Expand and ExpandMacro then run ParseMacro, which resolves each {name} through
' BindMacro to a macro entry, asks CanTranslate whether the current context holds what that entry
' needs, and splices in the string from Translate. BindMacro chooses the source by the name's
' first character: % for environment variables, # to write a batch field, @ for document index
' fields, $ for batch fields, and anything else for the inherited built-in entry table. The site
' ID is cached whenever a session is set, the interactive user is cached on first use, and Dispose
' releases whichever held objects are COM objects.
Imports System.Globalization
Imports Galtarix.ACSBST
Imports Galtarix.AbsDB

''' <summary>
''' Created by ProgId too (046); the objects it is handed are released only where they are COM objects.
''' </summary>
<System.Runtime.InteropServices.ProgId("Galtarix.ValvoNiaCom.Interface")>
Public Class VariableInterface
    Inherits Galtarix.MacroInfo.MacroInfo
    Implements Galtarix.IValvoNia.IVariableInterface
    Implements IDisposable
    Private Const lBufSize As Integer = 250
    ''' <summary>
    ''' Operations session. It is checked before the admin session wherever both are consulted. It
    ''' is the only source for sequence numbers and the queue name, and the transactions around #
    ''' field writes run on it.
    ''' </summary>
    Private m_oOpsSession As AbsOpsSession
    Private m_oAdminSession As AbsAdminSession
    ''' <summary>
    ''' Batch definition set directly. ValidBatchDef falls back to it when no batch is set, the $
    ''' lookup reads it when there is no batch, and GetDisplayList always reads its field
    ''' definitions.
    ''' </summary>
    Private m_oBatchDef As AbsBatchDef
    ''' <summary>
    ''' When above zero, this replaces the batch's external ID for the Batch ID macro. Setting Batch
    ''' resets it to zero, so BatchID must be set after Batch to take effect.
    ''' </summary>
    Private m_nBatchID As Integer = 0
    Private m_oBatch As AbsBatch
    Private m_oDocument As AbsDocument
    ''' <summary>
    ''' Created lazily by Names and then kept for the object's lifetime.
    ''' </summary>
    Private m_varVarNames As VarNames

    ''' <summary>
    ''' Cache for GetInteractiveUser. Empty means not fetched yet, so an empty answer is fetched
    ''' again on every call.
    ''' </summary>
    Private m_strInteractiveUser As String = String.Empty
    ''' <summary>
    ''' Taken from whichever of Session or AdminSession was set last. It is empty when that session,
    ''' or its site info, is Nothing.
    ''' </summary>
    Private m_strSiteID As String
    ''' <summary>
    ''' Off by default, so @ names bind to nothing until a caller turns this on.
    ''' </summary>
    Private m_bEnableIndexFieldExpansion As Boolean = False

    Private Const TIME_ZONE_ID_DAYLIGHT As Short = 2
    Private Const lMinutesPerHour As Integer = 60
    Private Const LOCALE_USER_DEFAULT As Short = 1024
    Private Const LOCALE_STIME As Short = 30
    Private Const LOCALE_INFO_BUFFER As Short = 255

    Public ReadOnly Property Names As Galtarix.IValvoNia.IVarNames Implements Galtarix.IValvoNia.IVariableInterface.Names
        Get
            ' The same VarNames instance is returned on every call after the first.
            If Not m_varVarNames Is Nothing Then
                Return m_varVarNames
            Else
                m_varVarNames = New VarNames
                Return m_varVarNames

            End If
        End Get
    End Property

    ''' <summary>
    ''' Overwrites any previous definition without releasing it; only the one held at Dispose time
    ''' is released.
    ''' </summary>
    Public WriteOnly Property BatchDef As AbsBatchDef
        Set(ByVal Value As AbsBatchDef)
            m_oBatchDef = Value

        End Set
    End Property
    ''' <summary>
    ''' Each COM-facing setter casts the Object to the typed property and forwards to it. A value of
    ''' the wrong type throws InvalidCastException at the cast, while Nothing passes through.
    ''' </summary>
    Private WriteOnly Property IVariableInterface_BatchDef As Object Implements Galtarix.IValvoNia.IVariableInterface.BatchDef
        Set(ByVal Value As Object)
            Me.BatchDef = CType(Value, AbsBatchDef)
        End Set
    End Property
    Public WriteOnly Property EnableIndexFieldExpansion As Boolean
        Set(ByVal value As Boolean)
            m_bEnableIndexFieldExpansion = value
        End Set
    End Property
    Private WriteOnly Property IVariableInterface_EnableIndexFieldExpansion As Boolean Implements Galtarix.IValvoNia.IVariableInterface.EnableIndexFieldExpansion
        Set(ByVal value As Boolean)
            EnableIndexFieldExpansion = value
        End Set
    End Property
    Public WriteOnly Property Session As AbsOpsSession
        Set(ByVal Value As AbsOpsSession)
            ' The previous session is released only if it is a COM object, and this happens before
            ' the new one is stored.
            If Not m_oOpsSession Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(m_oOpsSession) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oOpsSession)
                m_oOpsSession = Nothing
            End If
            m_oOpsSession = Value
            ' The site ID is recomputed from the new session; passing Nothing empties it.
            m_strSiteID = GetSiteID(Value)
        End Set
    End Property
    Private WriteOnly Property IVariableInterface_Session As Object Implements Galtarix.IValvoNia.IVariableInterface.Session
        Set(ByVal Value As Object)
            Session = CType(Value, AbsOpsSession)
        End Set
    End Property
    Public WriteOnly Property AdminSession As AbsAdminSession
        Set(ByVal Value As AbsAdminSession)
            ' The previous admin session is simply overwritten. The site ID then follows this
            ' session, even if an operations session is also set.
            m_oAdminSession = Value
            m_strSiteID = GetSiteID(Value)
        End Set
    End Property
    Private WriteOnly Property IVariableInterface_AdminSession As Object Implements Galtarix.IValvoNia.IVariableInterface.AdminSession
        Set(ByVal Value As Object)
            AdminSession = CType(Value, AbsAdminSession)
        End Set
    End Property

    Public WriteOnly Property Batch As AbsBatch
        Set(ByVal Value As AbsBatch)
            m_oBatch = Value
            ' Clears any earlier BatchID so an ID left from another batch cannot override this
            ' batch's ExternalBatchID.
            m_nBatchID = 0
        End Set
    End Property
    Private WriteOnly Property IVariableInterface_Batch As Object Implements Galtarix.IValvoNia.IVariableInterface.Batch
        Set(ByVal Value As Object)
            Batch = CType(Value, AbsBatch)
        End Set
    End Property
    ''' <summary>
    ''' Not part of the COM interface; only typed callers can set it.
    ''' </summary>
    Public WriteOnly Property BatchID As Integer
        Set(ByVal Value As Integer)
            m_nBatchID = Value
        End Set
    End Property
    Public WriteOnly Property Document As AbsDocument
        Set(ByVal Value As AbsDocument)
            m_oDocument = Value
        End Set
    End Property
    Private WriteOnly Property IVariableInterface_Document As Object Implements Galtarix.IValvoNia.IVariableInterface.Document
        Set(ByVal Value As Object)
            Document = CType(Value, AbsDocument)
        End Set
    End Property
    ''' <summary>
    ''' With an operations session, a set batch's own definition wins over m_oBatchDef. With only an
    ''' admin session, m_oBatchDef is returned even if a batch is set. With no session the result is
    ''' Nothing, which makes CanTranslate refuse batch-definition macros.
    ''' </summary>
    Private ReadOnly Property ValidBatchDef() As AbsBatchDef
        Get
            If Not m_oOpsSession Is Nothing Then
                If Not m_oBatch Is Nothing Then
                    Return m_oBatch.BatchDef
                ElseIf Not m_oBatchDef Is Nothing Then
                    Return m_oBatchDef
                Else
                    Return Nothing
                End If
            ElseIf Not m_oAdminSession Is Nothing Then
                Return m_oBatchDef
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Concatenates the display names of every macro the described context could use, with nothing
    ''' placed between them. Under On Error Resume Next a failing statement is skipped. Because
    ''' batch fields are added first and Add throws on a duplicate key, a built-in macro whose name
    ''' matches a batch field (ignoring case) is left out.
    ''' </summary>
    Public Function GetDisplayList(ByVal bHasBatch As Boolean, ByVal bHasDocument As Boolean, ByVal bHasBatchFields As Boolean, ByVal bHasBatchDef As Boolean) As String
        On Error Resume Next

        Dim colEntries As New Dictionary(Of String, Galtarix.IValvoNia.IMacroEntry)(StringComparer.InvariantCultureIgnoreCase)
        GetDisplayList = String.Empty
        Dim Entry As MacroInfo.MacroEntry
        Dim uf As AbsUserFldDef
        Dim ufc As AbsUserFldDefColl
        Dim lflags As Integer
        Dim enumAbs As IEnumerator

        ' Reads m_oBatchDef directly, not ValidBatchDef, so a definition reached only through a
        ' batch contributes no fields.
        If bHasBatchFields And Not m_oBatchDef Is Nothing Then
            ' batch definition fields
            ufc = m_oBatchDef.GetUserFldDefColl(2, CType(1, AbsCollType))
            enumAbs = ufc.GetEnumerator
            While enumAbs.MoveNext
                uf = CType(enumAbs.Current, AbsUserFldDef)
                Entry = New MacroInfo.MacroEntry
                ' Batch definition fields have no value yet, so they are listed with an empty text
                ' value.
                Entry.InitBatchField(uf.Name, uf.Type, String.Empty)
                colEntries.Add(Entry.Name, Entry)
            End While
            ' The enumerator is disposed only if it implements IDisposable; an error earlier in
            ' the loop skips this step under Resume Next.
            If TypeOf enumAbs Is IDisposable Then
                TryCast(enumAbs, IDisposable).Dispose()
            End If

        End If

        ' built in macros
        For Each Entry In EntryCollection.Values
            lflags = CInt(Entry.Flags)
            ' Each flag excludes an entry unless the matching Has argument is True. For example,
            ' with bHasDocument False, an entry flagged IsDocumentField is dropped. Entries
            ' flagged IsEnvField are always dropped.
            If (bHasDocument Or ((lflags And MacroInfo.MacroEntryFlags.IsDocumentField) = 0)) _
                And (bHasBatch Or ((lflags And MacroInfo.MacroEntryFlags.IsBatchField) = 0)) _
                And (bHasBatchDef Or ((lflags And MacroInfo.MacroEntryFlags.IsBatchDefField) = 0)) _
                And ((lflags And MacroInfo.MacroEntryFlags.IsEnvField) = 0) Then
                colEntries.Add(Entry.Name, Entry)
            End If
        Next
        Entry = Nothing


        For Each Entry In colEntries.Values
            GetDisplayList += Entry.DisplayName
        Next
    End Function

    Public Function Value(ByVal Name As String) As String Implements Galtarix.IValvoNia.IVariableInterface.Value
        ' The name is upper-cased before binding, unlike Expand and Validate, which pass names as
        ' written. An unbound name, or one the context cannot translate, yields an empty string.
        Dim Entry As Galtarix.IValvoNia.IMacroEntry = BindMacro(Name.ToUpperInvariant)
        If Not Entry Is Nothing Then
            If CanTranslate(Entry) Then
                Return Translate(Entry)
            End If
        End If
        Value = String.Empty
    End Function

    ''' <summary>
    ''' Returns True only when at least one macro was replaced. Any exception is swallowed and
    ''' reported as False. Names starting with # also write a batch field as a side effect of
    ''' expanding.
    ''' </summary>
    Public Function Expand(ByRef strText As String) As Boolean Implements Galtarix.IValvoNia.IVariableInterface.Expand
        Expand = False
        Try
            Expand = ParseMacro(strText, "{", "}")
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks each {name} from left to right and returns False at the first one that does not bind
    ''' or does not fit nSqlType. Text with no braces, or ending in an unmatched {, returns True.
    ''' strText is passed ByVal, so consuming it here does not change the caller's string.
    ''' </summary>
    Public Function Validate(ByVal strText As String, ByVal nSqlType As Integer) As Boolean Implements Galtarix.IValvoNia.IVariableInterface.Validate

        On Error Resume Next

        Dim Entry As Galtarix.IValvoNia.IMacroEntry
        Dim strName As String

        Dim lStart As Integer

        Dim lEnd As Integer

        Validate = True ' optimistically start the loop

        Do
            lStart = InStr(strText, "{")
            If lStart = 0 Then
                Return True ' we done with no errors
            End If

            ' Drops everything up to and including the {, so the next InStr finds the closing
            ' brace of this macro.
            strText = Mid(strText, lStart + 1)
            lEnd = InStr(strText, "}")
            If lEnd = 0 Then
                Return True
            End If

            strName = Left(strText, lEnd - 1)
            strText = Mid(strText, lEnd + 1)
            ' Binding here runs BindMacro in full, so a # name writes its batch field even though
            ' this method only validates.
            Entry = BindMacro(strName)
            If Not ValidateEntry(Entry, nSqlType) Then
                Return False
            End If
        Loop
    End Function

    Public Function ExpandMacro(ByVal sMacro As String) As String Implements Galtarix.IValvoNia.IVariableInterface.ExpandMacro
        ' Starts from the input, so the input comes back unchanged when nothing binds or when
        ' Expand fails.
        ExpandMacro = sMacro
        Expand(ExpandMacro)
    End Function

    ''' <summary>
    ''' Codes 2 through 8 default to "0". Code 9 gives the display name of the Current Date macro
    ''' and code 10 that of Current Time. Codes 0, 1, 12 and any unknown code give an empty string.
    ''' </summary>
    Public Function GetDefaultForType(ByVal nSqlType As Integer) As String Implements Galtarix.IValvoNia.IVariableInterface.GetDefaultForType
        Select Case nSqlType
            Case 0
                GetDefaultForType = ""
            Case 1
                GetDefaultForType = ""
            Case 2
                GetDefaultForType = "0"
            Case 3
                GetDefaultForType = "0"
            Case 4
                GetDefaultForType = "0"
            Case 5
                GetDefaultForType = "0"
            Case 6
                GetDefaultForType = "0"
            Case 7
                GetDefaultForType = "0"
            Case 8
                GetDefaultForType = "0"
            Case 9
                GetDefaultForType = GetMacroName("Current Date")
            Case 10
                GetDefaultForType = GetMacroName("Current Time")
            Case 12
                GetDefaultForType = ""
            Case Else
                GetDefaultForType = ""
        End Select
    End Function
    ''' <summary>
    ''' Worked cases: an entry of type 4 against column type 7 passes; an entry of type 9 against
    ''' type 2 fails; any entry against type 1 or 12 passes; an equal type always passes; a Nothing
    ''' entry always fails.
    ''' </summary>
    Private Function ValidateEntry(ByRef Entry As Galtarix.IValvoNia.IMacroEntry, ByVal nSqlType As Integer) As Boolean
        If Entry Is Nothing Then
            Return False
        End If
        Dim lType As Integer = CInt(Entry.SqlType)
        If nSqlType = lType Then
            Return True
        End If
        If nSqlType = 1 Or nSqlType = 12 Then
            Return True
        End If
        If lType = 4 Then
            If nSqlType = 2 Or nSqlType = 6 Or nSqlType = 7 Or nSqlType = 8 Then
                Return True
            End If
        End If
        Return False
    End Function
    Private Function GetMacroName(ByRef strMacroUniversalID As String) As String
        ' The universal ID is translated to the local name before the lookup. A name missing from
        ' the table throws KeyNotFoundException.
        Return EntryCollection.Item(TranslateMacroToLocal(strMacroUniversalID)).DisplayName
    End Function

    ''' <summary>
    ''' Returns Nothing when the name cannot be bound. For the prefixed forms, the entry it returns
    ''' already carries the value it found.
    ''' </summary>
    Private Function BindMacro(ByVal sMacro As String) As Galtarix.IValvoNia.IMacroEntry
        Dim Entry As Galtarix.IValvoNia.IMacroEntry = Nothing
        Dim strMacroName As String = String.Empty
        'Bug #4675 fix = find macro value for environment variables.
        If Left(sMacro, 1) = "%" Then
            ' For example, "%PATH%" becomes "PATH". A name with a leading % but no trailing %
            ' leaves strMacroName empty.
            If Right(sMacro, 1) = "%" Then
                strMacroName = sMacro.Substring(1, sMacro.Length - 2)
            End If
            Dim strEnvValue As String = Environment.GetEnvironmentVariable(strMacroName)
            ' An unset or empty variable produces no entry, so ParseMacro leaves the macro in
            ' braces.
            If Not String.IsNullOrEmpty(strEnvValue) Then
                Dim entEnvValue As New MacroInfo.MacroEntry()
                entEnvValue.InitEnvField(strMacroName, strEnvValue)
                Entry = CType(entEnvValue, Galtarix.IValvoNia.IMacroEntry)
            End If
        ElseIf Left(sMacro, 1) = "#" Then
            ' dynamic batch field
            Entry = SetBatchField(sMacro)
        ElseIf Left(sMacro, 1) = "@" Then
            If m_bEnableIndexFieldExpansion Then
                Dim sField As String
                Dim sVal As String
                Dim nType As Int16
                Dim fldEntry As MacroInfo.MacroEntry
                ' The @ prefix is removed; the remaining name is matched against the document's
                ' fields without regard to case.
                sField = Mid(sMacro, 2)
                If Not m_oDocument Is Nothing Then
                    Dim fieldColl As AbsFieldColl
                    fieldColl = m_oDocument.GetFieldColl(2, CType(1, AbsCollType))
                    sVal = ""
                    nType = 0
                    If Not fieldColl Is Nothing And FindField(fieldColl, sField, sVal, nType) Then
                        fldEntry = New MacroInfo.MacroEntry()
                        fldEntry.InitBatchField(sField, nType, sVal)
                        Entry = fldEntry
                    End If
                End If
            End If
        ElseIf Left(sMacro, 1) = "$" Then
            ' batch field
            Dim enumAbs As IEnumerator
            Dim sField As String
            Dim uf As AbsUserField
            Dim ufc As AbsUserFieldColl
            Dim ufd As AbsUserFldDef
            Dim ufdc As AbsUserFldDefColl
            Dim mEntry As MacroInfo.MacroEntry
            ' For example, "$Invoice" becomes "Invoice".
            sField = Mid(sMacro, 2)
            ' A set batch supplies live field values. Only when there is no batch does the
            ' definition supply the field, with its type and an empty value.
            If Not m_oBatch Is Nothing Then
                ufc = m_oBatch.GetUserFieldColl(2, CType(1, AbsCollType))
                Try
                    enumAbs = ufc.GetEnumerator
                    While enumAbs.MoveNext
                        uf = CType(enumAbs.Current, AbsUserField)
                        ' The first field whose name matches, ignoring case, wins and ends the
                        ' scan.
                        If (String.Compare(uf.Name, sField, StringComparison.OrdinalIgnoreCase) = 0) Then
                            mEntry = New MacroInfo.MacroEntry
                            mEntry.InitBatchField(sField, uf.Type, uf.Value)
                            Entry = mEntry
                            Exit While
                        End If
                    End While
                Finally
                    If TypeOf enumAbs Is IDisposable Then
                        TryCast(enumAbs, IDisposable).Dispose()
                    End If
                End Try
            ElseIf Not m_oBatchDef Is Nothing Then
                ufdc = m_oBatchDef.GetUserFldDefColl(2, CType(1, AbsCollType))
                Try
                    enumAbs = ufdc.GetEnumerator
                    While enumAbs.MoveNext
                        ufd = CType(enumAbs.Current, AbsUserFldDef)
                        If (String.Compare(ufd.Name, sField, StringComparison.OrdinalIgnoreCase) = 0) Then
                            Dim mEntry2 As New MacroInfo.MacroEntry
                            mEntry2.InitBatchField(sField, ufd.Type, String.Empty)
                            Entry = mEntry2
                            Exit While
                        End If
                    End While
                Finally
                    If TypeOf enumAbs Is IDisposable Then
                        TryCast(enumAbs, IDisposable).Dispose()
                    End If
                End Try
            End If
        Else
            Try
                ' First tries the name as given. If it is not a key, it is treated as a
                ' local-language name and translated to the universal ID. If that lookup throws
                ' KeyNotFoundException, the local translation of the name is tried, but only when
                ' the current language is not the universal one.
                If Not EntryCollection.ContainsKey(sMacro) Then
                    ' Value is definitely not a universal macro name, so try to convert to the local language
                    sMacro = TranslateMacroToUniversal(sMacro)
                End If
                Entry = EntryCollection.Item(sMacro)
            Catch EX As KeyNotFoundException
                If Not IsUniversalLanguage Then
                    Dim sMacroName As String = TranslateMacroToLocal(sMacro)
                    If EntryCollection.ContainsKey(sMacroName) Then
                        Entry = EntryCollection.Item(sMacroName)
                    End If
                End If
            End Try
        End If
        Return Entry
    End Function

    ''' <summary>
    ''' Matches names without regard to case and returns the value and type through the ByRef
    ''' arguments. A match whose GetTable is not Nothing is passed over and the search goes on, so
    ''' False can be returned even when a field of that name exists.
    ''' </summary>
    Private Function FindField(ByVal pFieldColl As Galtarix.AbsDB.AbsFieldColl, ByVal strName As String, ByRef strVal As String, ByRef nDataType As Short) As Boolean

        Dim enum1 As IEnumerator
        Dim pField As Galtarix.AbsDB.AbsField

        enum1 = pFieldColl.GetEnumerator

        Try
            While enum1.MoveNext
                pField = CType(enum1.Current, Galtarix.AbsDB.AbsField)
                If String.Compare(pField.Name, strName, True) = 0 Then

                    Dim pTable As Galtarix.AbsDB.AbsTable

                    pTable = pField.GetTable
                    'I don't think we need to do this check, but believe I can restore the real functionality by
                    'doing this void call.
                    If pTable Is Nothing Then
                        strVal = pField.Value
                        nDataType = pField.Type
                        Return True
                    End If
                End If
            End While

        Finally
            ' The Finally disposes the enumerator on every path, including the early Return inside
            ' the loop.
            If TypeOf enum1 Is IDisposable Then
                TryCast(enum1, IDisposable).Dispose()
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns False for Nothing, and for an entry whose flag names an object the context lacks.
    ''' For example, Batch Name flagged IsBatchField with no batch set gives False, so ParseMacro
    ''' keeps {Batch Name} in the text.
    ''' </summary>
    Private Function CanTranslate(ByVal Entry As Galtarix.IValvoNia.IMacroEntry) As Boolean
        If Not Entry Is Nothing Then
            Dim lflags As Integer = CInt(Entry.Flags)
            If (lflags And MacroInfo.MacroEntryFlags.IsBatchField) > 0 And m_oBatch Is Nothing Then
                Return False
            ElseIf (lflags And MacroInfo.MacroEntryFlags.IsDocumentField) > 0 And m_oDocument Is Nothing Then
                Return False
            ElseIf (lflags And MacroInfo.MacroEntryFlags.IsBatchDefField) > 0 And ValidBatchDef Is Nothing Then
                Return False
            Else
                Return True
            End If

        Else
            Return False
        End If
    End Function

    Private Function Translate(ByRef Entry As Galtarix.IValvoNia.IMacroEntry) As String
        Dim enumAbsTO As IEnumerator
        Dim strValue As String = String.Empty
        Dim Page As AbsPage
        Dim sds As Galtarix.AbsDB.AbsDocumentCustomStringStorage
        Dim oAbsSession As Galtarix.AbsDB.AbsSession
        ' The operations session is preferred for the operator macros below; with neither session
        ' set, those macros give empty strings.
        If Not m_oOpsSession Is Nothing Then
            oAbsSession = m_oOpsSession
        Else
            oAbsSession = m_oAdminSession
        End If
        ' Switching on the universal ID lets localized names reach the same case as their
        ' universal ones.
        Dim strMacroUniversalID As String = TranslateMacroToUniversal(Entry.Name)
        Select Case strMacroUniversalID
            Case "Current Time"
                ' CStr formats the time and date using the current culture.
                strValue = CStr(TimeOfDay)
            Case "Current Date"
                strValue = CStr(Today)
            Case "User Name"
                strValue = GetInteractiveUser()
            Case "Station ID"
                If Not m_oOpsSession Is Nothing Then
                    strValue = m_oOpsSession.StationID
                ElseIf Not m_oAdminSession Is Nothing Then
                    strValue = m_oAdminSession.StationID
                Else
                    strValue = String.Empty
                End If
            Case "StationIDCommonName"
                ' Access the station net name through the core engine API.
                strValue = RENLETEC.Configuration.AscentInfo.StationIDRaw
            Case "Site ID"
                strValue = m_strSiteID
                ' Jumps straight to the assignment after the Select; the result is the same as
                ' finishing the case normally.
                GoTo GETOUT
            Case "Sequence Number"
                If Not m_oOpsSession Is Nothing Then
                    Dim lSeq As Integer
                    lSeq = m_oOpsSession.GetNextSequenceNumber
                    strValue = lSeq.ToString()
                ElseIf Not m_oAdminSession Is Nothing Then
                    strValue = CStr(45)
                Else
                    strValue = String.Empty
                End If
            Case "UTC Offset"
                Dim Span As New TimeSpan(0)
                ' Span is the local offset at this moment, so daylight saving is reflected. For
                ' example, an offset of -5:30 gives Hours -5 and Minutes -30, which formats as
                ' "(-5:30)" with a ":" separator; +1:00 gives "(+1:00)"; zero gives "(0:00)". The
                ' separator comes from the current culture.
                Span = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now)
                Dim info As DateTimeFormatInfo
                info = DateTimeFormatInfo.CurrentInfo

                Dim strPlus As String = ""
                If Span.Hours > 0 Then
                    strPlus = "+"
                End If
                strValue = String.Format("({0}{1}{2}{3:D2})", strPlus, Span.Hours, info.TimeSeparator, Math.Abs(Span.Minutes))
                GoTo GETOUT

            Case "Batch ID"
                ' With an admin session a fixed value is returned. Otherwise a positive BatchID
                ' wins, then the batch's external ID. With neither, the literal "{Batch ID}" keeps
                ' the macro text in the output.
                If Not m_oAdminSession Is Nothing Then
                    strValue = CStr(20)
                Else
                    If (m_nBatchID > 0) Then
                        strValue = CStr(m_nBatchID)
                    ElseIf Not m_oBatch Is Nothing Then
                        strValue = CStr(m_oBatch.ExternalBatchID)
                    Else
                        strValue = "{Batch ID}"
                    End If
                End If
            Case "Batch Name"
                If Not m_oBatch Is Nothing Then
                    strValue = m_oBatch.Name
                End If
            Case "Batch Description"
                If Not m_oBatch Is Nothing Then
                    strValue = m_oBatch.Description
                End If
            Case "Batch Reference ID"
                If Not m_oBatch Is Nothing Then
                    strValue = m_oBatch.BatchReferenceID
                End If
            Case "Batch Creation Date"
                If Not m_oBatch Is Nothing Then
                    strValue = m_oBatch.CreateDateTime.ToShortDateString()
                End If
            Case "Batch Creation Time"
                If Not m_oBatch Is Nothing Then
                    strValue = m_oBatch.CreateDateTime.ToLongTimeString()
                End If
            Case "Batch GUID"
                If Not m_oBatch Is Nothing Then
                    strValue = m_oBatch.BatchGUID
                End If
            Case "Batch Creator's Station ID"
                If Not m_oBatch Is Nothing Then
                    strValue = m_oBatch.CreateUserID
                End If
            Case "Scan Operator's User ID"
                ' Falls back to the entry's display name when there is no batch or no archived
                ' statistics record for the process.
                strValue = GetHistoryUserID(1)
                If (String.IsNullOrEmpty(strValue)) Then
                    strValue = Entry.DisplayName
                End If
            Case "Scan Operator's Station ID"
                strValue = GetHistoryStationID(1)
                If (String.IsNullOrEmpty(strValue)) Then
                    strValue = Entry.DisplayName
                End If
            Case "Validation Operator's Station ID"
                strValue = GetHistoryStationID(4)
                If (String.IsNullOrEmpty(strValue)) Then
                    strValue = Entry.DisplayName
                End If
            Case "Index Operator's Station ID"
                strValue = GetHistoryStationID(4)
                If (String.IsNullOrEmpty(strValue)) Then
                    strValue = Entry.DisplayName
                End If
            Case "Batch Class Name"
                If Not ValidBatchDef Is Nothing Then
                    strValue = ValidBatchDef.Name
                End If
            Case "Document Count"
                If Not m_oBatch Is Nothing Then
                    strValue = CStr(m_oBatch.ActualDocs)
                End If
            Case "Document ID"
                If Not m_oDocument Is Nothing Then
                    strValue = CStr(m_oDocument.UniqueID)
                End If
            Case "Document GUID"
                ' Needs both a batch and a document; with either missing the value stays empty.
                If Not m_oBatch Is Nothing AndAlso Not m_oDocument Is Nothing Then
                    strValue = m_oDocument.BatchDocGUID
                End If
            Case "Document Form Name"
                If Not m_oDocument Is Nothing Then
                    ' A document without a form definition gives an empty name instead of
                    ' throwing.
                    If m_oDocument.FormDef Is Nothing Then
                        strValue = String.Empty
                    Else
                        strValue = m_oDocument.FormDef.Name
                    End If
                End If
            Case "Document Class Name"
                If Not m_oDocument Is Nothing Then
                    If m_oDocument.FormDef Is Nothing Then
                        strValue = String.Empty
                    Else : strValue = m_oDocument.FormDef.DocumentDef.Name
                    End If
                End If
            Case "Remote Validation User ID"
                ' The document property is read under the given owner and name. With no document,
                ' or on a COMException, the display name is returned instead.
                strValue = GetDocumentProperty(Entry, "BchSrv.exe", "UserID")
            Case "First Page Original File Name"
                Page = GetDocumentPage(1)
                If Page Is Nothing Then
                    strValue = String.Empty
                Else
                    strValue = Page.OriginalFileName()
                    ' For example, "scan01" with an empty Extension becomes "scan01.tif", and with
                    ' "png" becomes "scan01.png". An empty original name stays empty.
                    If strValue <> "" Then
                        If Page.Extension <> "" Then
                            strValue = strValue & "." & Page.Extension
                        Else
                            strValue = strValue & ".tif"
                        End If
                    End If
                End If
            Case "First Page Endorsing String"
                Page = GetDocumentPage(1)
                If Page Is Nothing Then
                    strValue = String.Empty
                Else
                    strValue = Page.EndorserString
                End If

            Case "First Page Image Address"
                Page = GetDocumentPage(1)
                If Page Is Nothing Then
                    strValue = String.Empty
                Else
                    strValue = Page.ImageAddress
                End If
            Case "First Page Roll Number"
                Page = GetDocumentPage(1)
                If Page Is Nothing Then
                    strValue = String.Empty
                Else
                    Dim nRollNumber As Integer = Page.RollNumber
                    strValue = nRollNumber.ToString()
                End If
            Case "Repository Document ID"
                If m_oDocument Is Nothing Then
                    strValue = String.Empty
                Else
                    Try
                        ' A COMException while reading the custom storage gives an empty value,
                        ' the same as when the storage is missing.
                        sds = m_oDocument.GetDocumentCustomStringStorageFromName("Galtarix.AC.RepositoryDocumentID")
                        If sds Is Nothing Then
                            strValue = String.Empty
                        Else
                            strValue = sds.Value
                        End If
                    Catch ex As Runtime.InteropServices.COMException
                        strValue = String.Empty
                    End Try
                End If
            Case "Document Creation Date"
                If m_oDocument Is Nothing Then
                    strValue = String.Empty
                Else
                    strValue = m_oDocument.CreateDateTime.ToShortDateString()
                End If

            Case "Document Creation Time"
                If m_oDocument Is Nothing Then
                    strValue = String.Empty
                Else
                    strValue = m_oDocument.CreateDateTime.ToLongTimeString()
                End If

            Case "Operator User ID"
                If Not oAbsSession Is Nothing Then
                    strValue = oAbsSession.UserID
                End If
            Case "Operator Name"
                If Not oAbsSession Is Nothing Then
                    strValue = oAbsSession.UserName
                End If
            Case "Operator Description"
                If Not oAbsSession Is Nothing Then
                    strValue = oAbsSession.UserDescription
                End If
            Case "Queue"
                Dim pp As AbsProcess
                Dim ppc As AbsProcessColl
                If Not m_oOpsSession Is Nothing Then
                    ' The queue is the name of the process whose ID equals the session's
                    ' ProcessID. With no operations session, or no match, the value stays empty.
                    ppc = m_oOpsSession.GetProcessColl(2, CType(1, AbsCollType))
                    Try
                        enumAbsTO = ppc.GetEnumerator
                        While enumAbsTO.MoveNext
                            pp = CType(enumAbsTO.Current, AbsProcess)
                            If pp.ProcessID = m_oOpsSession.ProcessID Then
                                strValue = pp.Name
                                Exit While
                            End If
                        End While
                    Finally
                        If TypeOf enumAbsTO Is IDisposable Then
                            TryCast(enumAbsTO, IDisposable).Dispose()
                        End If

                    End Try
                End If

            Case Else
                ' Batch and environment entries carry the value captured when they were bound. For
                ' a # entry that is the value from before the write. Any other name not listed
                ' above gives an empty string.
                If Entry.IsBatchField OrElse Entry.IsEnvField Then
                    strValue = Entry.TextValue
                Else
                    strValue = String.Empty
                End If
        End Select
GETOUT:
        Translate = strValue
    End Function

    ''' <summary>
    ''' Scans every archived statistics record without stopping early, so when several match PID the
    ''' last one in enumeration order wins. The result is empty with no batch or no match.
    ''' </summary>
    Private Function GetHistoryUserID(ByRef PID As Integer) As String

        Dim enumAbsHUI As IEnumerator
        Dim stat As AbsStatistics
        Dim pstat As AbsStatisticsColl
        GetHistoryUserID = String.Empty
        If Not m_oBatch Is Nothing Then
            pstat = m_oBatch.GetArchivedStatistics(2, CType(1, AbsCollType))

            Try

                enumAbsHUI = pstat.GetEnumerator
                While enumAbsHUI.MoveNext
                    stat = CType(enumAbsHUI.Current, AbsStatistics)
                    If stat.ProcessID = PID Then
                        GetHistoryUserID = stat.UserID
                    End If
                End While
            Finally
                If TypeOf enumAbsHUI Is IDisposable Then
                    TryCast(enumAbsHUI, IDisposable).Dispose()
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same scan as GetHistoryUserID but returns the station ID; the last matching record wins.
    ''' </summary>
    Private Function GetHistoryStationID(ByRef PID As Integer) As String
        Dim enumAbsHSI As IEnumerator
        Dim stat As AbsStatistics
        Dim pstat As AbsStatisticsColl
        GetHistoryStationID = String.Empty
        If Not m_oBatch Is Nothing Then
            pstat = m_oBatch.GetArchivedStatistics(2, CType(1, AbsCollType))

            Try

                enumAbsHSI = pstat.GetEnumerator
                While enumAbsHSI.MoveNext
                    stat = CType(enumAbsHSI.Current, AbsStatistics)
                    If stat.ProcessID = PID Then
                        GetHistoryStationID = stat.StationID
                    End If
                End While
            Finally
                If TypeOf enumAbsHSI Is IDisposable Then
                    TryCast(enumAbsHSI, IDisposable).Dispose()
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' Page numbers count from 1: 1 returns the first page, 0 or a negative number also returns the
    ''' first page, and a number beyond the page count returns Nothing.
    ''' </summary>
    Private Function GetDocumentPage(ByVal lPageNumber As Integer) As AbsPage

        Dim enumAbs As IEnumerator
        Dim Page As AbsPage
        Dim pages As AbsPageColl
        If Not m_oDocument Is Nothing Then
            pages = m_oDocument.GetPageColl(2, CType(1, AbsCollType))

            Try
                enumAbs = pages.GetEnumerator
                While enumAbs.MoveNext
                    Page = CType(enumAbs.Current, AbsPage)
                    lPageNumber = lPageNumber - 1
                    If lPageNumber <= 0 Then
                        Return Page
                    End If
                End While
            Finally
                If TypeOf enumAbs Is IDisposable Then
                    TryCast(enumAbs, IDisposable).Dispose()
                End If
            End Try
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Expects "#Name,Value". For "#Amount,42", lDelim is 8, the name is Left("Amount,42", 6) =
    ''' "Amount" and the value is Mid(sMacro, 9) = "42". With no comma, or with no batch set,
    ''' nothing is written and Nothing is returned.
    ''' </summary>
    Private Function SetBatchField(ByVal sMacro As String) As MacroInfo.MacroEntry
        Dim Entry As MacroInfo.MacroEntry = Nothing
        SetBatchField = Nothing
        Dim lDelim As Integer
        Dim sFieldName As String
        Dim sFieldValue As String
        lDelim = InStr(1, sMacro, ",")
        If lDelim > 1 Then
            ' valid syntax
            sFieldName = Left(Mid(sMacro, 2), lDelim - 2)
            sFieldValue = Mid(sMacro, lDelim + 1)
            If Not m_oBatch Is Nothing Then
                Dim enumAds As IEnumerator
                Dim uf As AbsUserField
                Dim ufc As AbsUserFieldColl
                ufc = m_oBatch.GetUserFieldColl(2, CType(1, AbsCollType))
                enumAds = ufc.GetEnumerator
                ' The loop does not stop at a match, so every field whose name matches, ignoring
                ' case, is written, each in its own transaction.
                While enumAds.MoveNext
                    uf = CType(enumAds.Current, AbsUserField)
                    If (String.Compare(uf.Name, sFieldName, StringComparison.OrdinalIgnoreCase) = 0) Then
                        Entry = New MacroInfo.MacroEntry
                        ' The entry is built before the write, so it carries the field's previous
                        ' value, and that is what the expanded text shows.
                        Entry.InitBatchField(sFieldName, uf.Type, uf.Value)
                        m_oOpsSession.BeginTransaction()
                        ' Catches the write's error instead of unwinding, so the transaction can
                        ' be cancelled before the same exception is rethrown to the caller.
                        On Error Resume Next
                        uf.Value = sFieldValue
                        Dim oWriteErr As Exception = Err.GetException()
                        On Error GoTo 0
                        If oWriteErr Is Nothing Then
                            m_oOpsSession.EndTransaction()
                        Else
                            m_oOpsSession.CancelTransaction()
                            Throw oWriteErr
                        End If

                    End If
                End While
                If TypeOf enumAds Is IDisposable Then
                    TryCast(enumAds, IDisposable).Dispose()
                End If
            End If
        End If
        Return Entry
    End Function

    ''' <summary>
    ''' With no document, or on a COMException, the entry's display name is returned so the text
    ''' still shows something readable.
    ''' </summary>
    Private Function GetDocumentProperty(ByVal oEntry As Galtarix.IValvoNia.IMacroEntry, ByVal strUniqueID As String, ByVal strName As String) As String
        Try
            If Not m_oDocument Is Nothing Then
                Return m_oDocument.GetDocumentProperty(strUniqueID, strName)
            End If
        Catch EX As System.Runtime.InteropServices.COMException

        End Try
        Return oEntry.DisplayName
    End Function

    ''' <summary>
    ''' Rebuilds the text in strTemp and assigns it back through the ByRef argument only at the end.
    ''' For example, "A{Batch Name}B" with a batch named "X" copies "A", binds "Batch Name", appends
    ''' "X", then finds no further { and appends "B", giving "AXB" and returning True.
    ''' </summary>
    Private Function ParseMacro(ByRef strText As String, ByVal strStartCh As String, ByVal strEndCh As String) As Boolean

        Dim lLength As Integer
        Dim strRepValue As String
        ParseMacro = False
        Dim bFoundOne As Boolean = False
        Dim lStart As Integer = InStr(strText, strStartCh)
        Dim strTemp As String = String.Empty
        ' Text without an opening brace is left unchanged and reports False.
        If lStart = 0 Then
            Return False
        End If

        Do While Not String.IsNullOrEmpty(strText)
            If lStart = 0 Then
                strTemp = strTemp & strText
                Exit Do
            End If
            ' Copies the literal text before the brace, then trims strText so that it starts at
            ' the {.
            If lStart <> 1 Then
                lLength = Len(strText)
                strTemp = strTemp & Left(strText, lStart - 1)
                strText = Right(strText, lLength - (lStart - 1))
            End If
            Dim lEnd As Integer = InStr(strText, strEndCh)
            ' An unmatched { ends the scan, and the rest of the text is copied unchanged.
            If lEnd = 0 Then
                strTemp = strTemp & strText
                Exit Do
            End If
            Dim strField As String = Mid(strText, 2, lEnd - 2)
            Dim strTrimmedField As String
            strTrimmedField = Trim(strField)
            lLength = Len(strText)
            ' The field is bound untrimmed, so "{ Batch Name }" is looked up with its spaces.
            Dim Entry As Galtarix.IValvoNia.IMacroEntry = BindMacro(strField)
            If CanTranslate(Entry) Then
                bFoundOne = True
                strTemp = strTemp & Translate(Entry)
            Else
                ' Unresolved or untranslatable macros are put back with their braces, so a later
                ' expansion pass can still find them.
                strTemp = strTemp & "{" + strField + "}"
            End If
            ' The closing brace is the last character, so nothing is left to copy.
            If lEnd >= lLength Then
                Exit Do
            End If
            strText = Right(strText, lLength - lEnd)
            lStart = InStr(strText, strStartCh)
            If lStart = 0 Then
                strTemp = strTemp & strText
                Exit Do
            End If
        Loop
        strText = strTemp
        Return bFoundOne
    End Function

    ''' <summary>
    ''' Returns True as soon as one {name} binds to any entry, even if the current context could not
    ''' translate it. Binding a # name here writes its batch field.
    ''' </summary>
    Public Function HasMacro(ByVal strText As String) As Boolean
        Dim lLength As Integer
        Dim nStart As Integer = 0

        Dim nEnd As Integer = 0
        Dim strTextStart As String = "{"
        Dim strTextEnd As String = "}"

        HasMacro = False
        nStart = InStr(strText, strTextStart)
        If nStart = 0 Then
            Return False
        End If
        Do While Not String.IsNullOrEmpty(strText)
            If nStart = 0 Then
                Return False
            End If
            If nStart <> 1 Then
                lLength = Len(strText)
                strText = Right(strText, lLength - (nStart - 1))
            End If
            nEnd = InStr(strText, strTextEnd)
            If nEnd = 0 Then
                Return False
            End If

            Dim strField As String
            strField = Mid(strText, 2, nEnd - 2)
            Dim strTrimmedField As String
            strTrimmedField = Trim(strField)
            lLength = Len(strText)
            Dim Entry As Galtarix.IValvoNia.IMacroEntry
            Entry = BindMacro(strField)
            If Not Entry Is Nothing Then
                Return True
            End If
            ' Drops the text through the closing brace so the next search starts after this macro.
            strText = Right(strText, CInt(strText.Length() - nEnd))
            If nEnd >= lLength Then
                Exit Do
            End If
            nStart = InStr(strText, strTextStart)
        Loop
    End Function

    ''' <summary>
    ''' Fetches the interactive user once and caches it. Cleanup and the final COM release run in
    ''' the Finally block even if Init or the lookup throws, in which case the exception still
    ''' reaches the caller.
    ''' </summary>
    Private Function GetInteractiveUser() As String
        If String.IsNullOrEmpty(m_strInteractiveUser) Then
            Dim Bst As New ACSBST.CBstClass
            Try
                Bst.Init("YOUR_BST_INIT_KEY")
                m_strInteractiveUser = Bst.GetInteractiveUser()
            Finally
                Bst.Cleanup()
                If System.Runtime.InteropServices.Marshal.IsComObject(Bst) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(Bst)
            End Try
        End If

        Return m_strInteractiveUser
    End Function
    ''' <summary>
    ''' Both session types are passed in as AbsSession. A missing session or missing site info gives
    ''' an empty string.
    ''' </summary>
    Private Function GetSiteID(ByVal oSession As AbsSession) As String
        If Not oSession Is Nothing Then
            Dim siteInfo As AbsSiteInfo = oSession.SiteInfo
            If Not siteInfo Is Nothing Then
                Return siteInfo.SiteID.ToString()
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Set once the first Dispose has run, so later calls release nothing.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Releases each held object only if it is a COM object, then clears the field so later
        ' code sees Nothing. With disposing False nothing is released, but the flag is still set.
        If Not Me.disposedValue Then
            If disposing Then
                If Not m_oOpsSession Is Nothing Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(m_oOpsSession) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oOpsSession)
                    m_oOpsSession = Nothing
                End If
                If Not m_oAdminSession Is Nothing Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(m_oAdminSession) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oAdminSession)
                    m_oAdminSession = Nothing
                End If
                If Not m_oBatchDef Is Nothing Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(m_oBatchDef) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oBatchDef)
                    m_oBatchDef = Nothing
                End If
                If Not m_oBatch Is Nothing Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(m_oBatch) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oBatch)
                    m_oBatch = Nothing
                End If
                If Not m_oDocument Is Nothing Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(m_oDocument) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oDocument)
                    m_oDocument = Nothing
                End If
            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Nothing is left for a finalizer to do once Dispose has run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' The same expander under the ProgId of version 8.0, which 046 creates when CurrentVersion is "8.0".
''' </summary>
<System.Runtime.InteropServices.ProgId("ValvoNia.Interface")>
Public Class ValvoNiaInterface
    Inherits VariableInterface
End Class
