' Stand-in for PCDClient's profile object (documents, folders, folder items, keywords, form lists) and its content upload, kept in the library database and content folder.
Imports System.Data
Imports System.Data.Odbc
Imports System.IO

Namespace Global.Hummingbird.DM.Server.Interop.PCDClient

    Public Class PCDDocObject
        Inherits PCDError
        Private m_strDST, m_strObjectType As String
        Private ReadOnly m_oProperties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_oReturn As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private m_oTrustees As New List(Of Object())

        Public Function SetDST(ByVal dst As String) As Integer
            m_strDST = dst
            Return 0
        End Function

        Public Function SetObjectType(ByVal objectType As String) As Integer
            m_strObjectType = objectType
            Return 0
        End Function

        Public Function SetProperty(ByVal name As String, ByVal value As Object) As Integer
            m_oProperties(name) = value
            Return 0
        End Function

        Public Function GetReturnProperty(ByVal name As String) As Object
            Dim value As Object = Nothing
            m_oReturn.TryGetValue(name, value)
            Return value
        End Function

        Public Function GetReturnProperties() As PCDPropertyList
            Dim list As New PCDPropertyList()
            For Each item In m_oReturn
                list.Add(item.Key, item.Value)
            Next
            Return list
        End Function

        Private Function Prop(ByVal name As String) As String
            Dim value As Object = Nothing
            If m_oProperties.TryGetValue(name, value) AndAlso value IsNot Nothing Then Return CStr(value)
            Return Nothing
        End Function

        Private Function ObjectId() As Integer
            Return CInt(Prop("%OBJECT_IDENTIFIER"))
        End Function

        ''' <summary>Opens the target library and checks the session; returns the session user's PEOPLE id.</summary>
        Private Function OpenLibrary(ByRef conn As OdbcConnection) As Integer
            conn = Server.Open(Prop("%TARGET_LIBRARY"))
            Return Server.SessionUser(conn, m_strDST)
        End Function

        Private Sub RequireProfile(ByVal conn As OdbcConnection, ByVal docNumber As Integer)
            If CInt(Server.Scalar(conn, "SELECT COUNT(*) FROM DOCSADM.PROFILE WHERE DOCNUMBER = ?", docNumber)) = 0 Then
                Throw New PCDException(Server.PCD_E_NO_SUCH_OBJECT, "Document " & docNumber & " not found.")
            End If
        End Sub

        Public Function Create() As Integer
            Return Run(Sub()
                           Dim conn As OdbcConnection = Nothing
                           Try
                               Dim userId As Integer = OpenLibrary(conn)
                               Select Case m_strObjectType.ToUpperInvariant()
                                   Case "CONTENTITEM"
                                       If CInt(Server.Scalar(conn, "SELECT COUNT(*) FROM DOCSADM.FOLDER WHERE DOCNUMBER = ?", CInt(Prop("PARENT")))) = 0 Then
                                           Throw New PCDException(Server.PCD_E_NO_SUCH_OBJECT, "Folder " & Prop("PARENT") & " not found.")
                                       End If
                                       RequireProfile(conn, CInt(Prop("DOCNUMBER")))
                                       Server.Exec(conn, "INSERT INTO DOCSADM.FOLDER_ITEM (PARENT, PARENT_VERSION, DOCNUMBER, VERSION_TYPE, DISPLAYNAME) VALUES (?, ?, ?, ?, ?)", CInt(Prop("PARENT")), Prop("PARENT_VERSION"), CInt(Prop("DOCNUMBER")), Prop("VERSION_TYPE"), Prop("DISPLAYNAME"))
                                   Case "ROOTOBJECTS"
                                       RequireProfile(conn, CInt(Prop("DOCNUMBER")))
                                       Server.Exec(conn, "INSERT INTO DOCSADM.ROOT_OBJECT (DOCNUMBER, VERSION_TYPE) VALUES (?, ?)", CInt(Prop("DOCNUMBER")), Prop("VERSION_TYPE"))
                                   Case "KEYWORD"
                                       Server.Exec(conn, "INSERT INTO DOCSADM.KEYWORD (KEYWORD_ID, DESCRIPTION) VALUES (?, ?)", Prop("KEYWORD_ID"), Prop("DESCRIPTION"))
                                   Case Else
                                       CreateProfile(conn, userId)
                               End Select
                           Finally
                               If conn IsNot Nothing Then conn.Dispose()
                           End Try
                       End Sub)
        End Function

        ''' <summary>
        ''' Creates a profile of the form named by the object type: the form's defaults fill what is
        ''' not given, its required properties must have a value; a FOLDER application makes a folder.
        ''' </summary>
        Private Sub CreateProfile(ByVal conn As OdbcConnection, ByVal userId As Integer)
            Dim form As DataTable = Server.Query(conn, "SELECT SYSTEM_ID, REQUIRED FROM DOCSADM.FORMS WHERE UPPER(FORM_NAME) = UPPER(?)", m_strObjectType)
            If form.Rows.Count = 0 Then Throw New PCDException(Server.PCD_E_PROFILE_NOT_FOUND, "Profile form '" & m_strObjectType & "' not found.")
            Dim formId As Integer = CInt(form.Rows(0)("SYSTEM_ID"))
            Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataRow In Server.Query(conn, "SELECT NAME, VALUE FROM DOCSADM.FORM_DEFAULTS WHERE FORM = ?", formId).Rows
                values(CStr(row("NAME"))) = CStr(row("VALUE"))
            Next
            For Each item In m_oProperties
                If Not item.Key.StartsWith("%") OrElse item.Key.ToUpperInvariant() = "%KEYWORD" Then values(item.Key) = If(item.Value Is Nothing, Nothing, CStr(item.Value))
            Next
            Dim missing As String = String.Empty
            For Each name As String In If(TryCast(form.Rows(0)("REQUIRED"), String), String.Empty).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                If Not values.ContainsKey(name) OrElse String.IsNullOrEmpty(values(name)) Then missing &= ":" & name & " = " & name
            Next
            If missing.Length > 0 Then Throw New PCDException(Server.PCD_E_MISSING_PROPERTIES, "Missing required properties" & missing)
            If Prop("%VERIFY_ONLY") = "%YES" Then Return

            Dim appId As Object = LookupId(conn, "APPS", "APPLICATION", values, "APP_ID")
            Dim typeId As Object = LookupId(conn, "DOCUMENTTYPES", "TYPE_ID", values, "TYPE_ID")
            Dim isFolder As Boolean = String.Equals(If(values.ContainsKey("APP_ID"), values("APP_ID"), ""), "FOLDER", StringComparison.OrdinalIgnoreCase)
            Dim userName As String = CStr(Server.Scalar(conn, "SELECT USER_ID FROM DOCSADM.PEOPLE WHERE SYSTEM_ID = ?", userId))
            Server.Exec(conn, "INSERT INTO DOCSADM.PROFILE (DOCNAME, FORM, APPLICATION, DOCUMENTTYPE, ITEM_TYPE, AUTHOR, TYPIST, RETENTION, STATUS, CREATION_DATE) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                        Take(values, "DOCNAME"), formId, appId, typeId, If(isFolder, "F", "D"), If(Take(values, "AUTHOR_ID"), userName), If(Take(values, "TYPIST_ID"), userName),
                        If(Take(values, "RETENTION"), "0"), "0", DateTime.Now.ToString("s"))
            Dim docNumber As Integer = Server.LastId(conn)
            For Each item In values
                If item.Key <> "APP_ID" AndAlso item.Key <> "TYPE_ID" Then Server.Exec(conn, "INSERT INTO DOCSADM.PROFILE_DATA (DOCNUMBER, NAME, VALUE) VALUES (?, ?, ?)", docNumber, item.Key, item.Value)
            Next
            If isFolder Then Server.Exec(conn, "INSERT INTO DOCSADM.FOLDER (DOCNUMBER) VALUES (?)", docNumber)
            Server.Exec(conn, "INSERT INTO DOCSADM.VERSIONS (DOCNUMBER, VERSION, VERSION_LABEL, AUTHOR, PUBLISHED) VALUES (?, 1, '1', ?, 'N')", docNumber, userName)
            m_oReturn("%OBJECT_IDENTIFIER") = docNumber
            m_oReturn("%VERSION_ID") = Server.LastId(conn)
        End Sub

        Private Shared Function Take(ByVal values As Dictionary(Of String, String), ByVal name As String) As String
            Dim value As String = Nothing
            If values.TryGetValue(name, value) Then values.Remove(name)
            Return If(String.IsNullOrEmpty(value), Nothing, value)
        End Function

        Private Shared Function LookupId(ByVal conn As OdbcConnection, ByVal table As String, ByVal column As String, ByVal values As Dictionary(Of String, String), ByVal name As String) As Object
            If Not values.ContainsKey(name) OrElse String.IsNullOrEmpty(values(name)) Then Return Nothing
            Dim id As Object = Server.Scalar(conn, "SELECT SYSTEM_ID FROM DOCSADM." & table & " WHERE UPPER(" & column & ") = UPPER(?)", values(name))
            If id Is Nothing Then Throw New PCDException(Server.PCD_E_NO_SUCH_OBJECT, "Invalid " & name & ": " & values(name))
            Return id
        End Function

        ''' <summary>
        ''' Changes the profile %OBJECT_IDENTIFIER: %STATUS locks, unlocks or declares it a record;
        ''' %VERSION_DIRECTIVE adds a version or attachment, publishes or deletes a version.
        ''' </summary>
        Public Function Update() As Integer
            Return Run(Sub()
                           Dim conn As OdbcConnection = Nothing
                           Try
                               Dim userId As Integer = OpenLibrary(conn)
                               Dim docNumber As Integer = ObjectId()
                               RequireProfile(conn, docNumber)
                               ' In this stub, Update acts only on %STATUS and %VERSION_DIRECTIVE,
                               ' so other profile properties given with SetProperty are not
                               ' written back, while the DM client's Update also saves changed
                               ' profile fields.
                               Select Case Prop("%STATUS")
                                   Case "%LOCK"
                                       Dim owner As Object = Server.Scalar(conn, "SELECT LOCKED_BY FROM DOCSADM.PROFILE WHERE DOCNUMBER = ?", docNumber)
                                       If owner IsNot Nothing AndAlso CInt(owner) <> userId Then Throw New PCDException(Server.PCD_E_LOCKED, "Document " & docNumber & " is locked.")
                                       Server.Exec(conn, "UPDATE DOCSADM.PROFILE SET LOCKED_BY = ? WHERE DOCNUMBER = ?", userId, docNumber)
                                   Case "%UNLOCK"
                                       Server.Exec(conn, "UPDATE DOCSADM.PROFILE SET LOCKED_BY = NULL WHERE DOCNUMBER = ?", docNumber)
                                   Case "%DECLARE_RECORD"
                                       Server.Exec(conn, "UPDATE DOCSADM.PROFILE SET STATUS = 'RECORD' WHERE DOCNUMBER = ?", docNumber)
                               End Select
                               Dim userName As String = CStr(Server.Scalar(conn, "SELECT USER_ID FROM DOCSADM.PEOPLE WHERE SYSTEM_ID = ?", userId))
                               Select Case Prop("%VERSION_DIRECTIVE")
                                   Case "%PCD_NEW_VERSION"
                                       Dim version As Integer = CInt(Server.Scalar(conn, "SELECT COALESCE(MAX(VERSION), 0) + 1 FROM DOCSADM.VERSIONS WHERE DOCNUMBER = ?", docNumber))
                                       Server.Exec(conn, "INSERT INTO DOCSADM.VERSIONS (DOCNUMBER, VERSION, VERSION_LABEL, COMMENTS, AUTHOR, PUBLISHED) VALUES (?, ?, ?, ?, ?, 'N')", docNumber, version, CStr(version), Prop("%VERSION_COMMENT"), If(Prop("AUTHOR_ID"), userName))
                                       m_oReturn("%VERSION_ID") = Server.LastId(conn)
                                   Case "%ADD_ATTACHMENT"
                                       Dim label As String = Prop("%ATTACHMENT_ID")
                                       If CInt(Server.Scalar(conn, "SELECT COUNT(*) FROM DOCSADM.VERSIONS WHERE DOCNUMBER = ? AND VERSION_LABEL = ?", docNumber, label)) <> 0 Then
                                           Throw New PCDException(Server.PCD_E_PRIMARY_KEY_NOT_UNIQUE, "Attachment " & label & " already exists.")
                                       End If
                                       Server.Exec(conn, "INSERT INTO DOCSADM.VERSIONS (DOCNUMBER, VERSION, VERSION_LABEL, PARENT_VERSION, COMMENTS, AUTHOR, PUBLISHED) VALUES (?, 0, ?, ?, ?, ?, 'N')", docNumber, label, Prop("%VERSION_ID"), Prop("%VERSION_COMMENT"), If(Prop("AUTHOR_ID"), userName))
                                       m_oReturn("%VERSION_ID") = Server.LastId(conn)
                                   Case "%PUBLISH_VERSION"
                                       Server.Exec(conn, "UPDATE DOCSADM.VERSIONS SET PUBLISHED = 'Y' WHERE DOCNUMBER = ? AND VERSION_ID = ?", docNumber, CInt(Prop("%VERSION_ID")))
                                   Case "%PCD_DELETE_VERSION"
                                       Server.Exec(conn, "DELETE FROM DOCSADM.VERSIONS WHERE DOCNUMBER = ? AND VERSION_ID = ?", docNumber, CInt(Prop("%VERSION_ID")))
                                       File.Delete(Server.ContentFile(Prop("%TARGET_LIBRARY"), docNumber, CInt(Prop("%VERSION_ID"))))
                               End Select
                           Finally
                               If conn IsNot Nothing Then conn.Dispose()
                           End Try
                       End Sub)
        End Function

        ''' <summary>Fetches a form (its profile defaults) or the list of profile forms.</summary>
        Public Function Fetch() As Integer
            Return Run(Sub()
                           Dim conn As OdbcConnection = Nothing
                           Try
                               OpenLibrary(conn)
                               m_oReturn.Clear()
                               ' In this stub, Fetch reads only the forms list and a single form's
                               ' defaults, so fetching a document profile by %OBJECT_IDENTIFIER
                               ' fails with PCD_E_NO_SUCH_OBJECT, while the DM client returns that
                               ' profile's properties.
                               Select Case m_strObjectType.ToUpperInvariant()
                                   Case "DOCSFORMSLIST"
                                       Dim formType As String = If(Prop("%FORM_LIST_TYPE") = "%PROFILE", "P", "S")
                                       For Each row As DataRow In Server.Query(conn, "SELECT SYSTEM_ID, FORM_NAME, FORM_TITLE, PRIMARY_FORM FROM DOCSADM.FORMS WHERE FORM_TYPE = ? ORDER BY SYSTEM_ID", formType).Rows
                                           Dim form As New PCDPropertyList()
                                           form.Add("%OBJECT_IDENTIFIER", row("SYSTEM_ID"))
                                           form.Add("%FORM_NAME", row("FORM_NAME"))
                                           form.Add("%FORM_TITLE", row("FORM_TITLE"))
                                           form.Add("%FORM_APPLICATION", If(CStr(row("PRIMARY_FORM")) = "Y", "%PRIMARY_FORM", "%SECONDARY_FORM"))
                                           m_oReturn(CStr(row("FORM_NAME"))) = form
                                       Next
                                   Case "DOCSFORM"
                                       Dim form As DataTable = Server.Query(conn, "SELECT SYSTEM_ID, FORM_TITLE FROM DOCSADM.FORMS WHERE UPPER(FORM_NAME) = UPPER(?)", Prop("%FORM_NAME"))
                                       If form.Rows.Count = 0 Then Throw New PCDException(Server.PCD_E_FORM_NOT_FOUND, "Form '" & Prop("%FORM_NAME") & "' not found.")
                                       Dim defaults As New PCDPropertyList()
                                       For Each row As DataRow In Server.Query(conn, "SELECT NAME, VALUE FROM DOCSADM.FORM_DEFAULTS WHERE FORM = ?", form.Rows(0)("SYSTEM_ID")).Rows
                                           defaults.Add(CStr(row("NAME")), row("VALUE"))
                                       Next
                                       m_oReturn("%FORM_TITLE") = form.Rows(0)("FORM_TITLE")
                                       m_oReturn("%FORM_PROFILE_DEFAULTS") = defaults
                                   Case Else
                                       Throw New PCDException(Server.PCD_E_NO_SUCH_OBJECT, "Cannot fetch " & m_strObjectType & ".")
                               End Select
                           Finally
                               If conn IsNot Nothing Then conn.Dispose()
                           End Try
                       End Sub)
        End Function

        ''' <summary>Deletes the profile %OBJECT_IDENTIFIER with its versions, content, filings and trustees.</summary>
        Public Function Delete() As Integer
            Return Run(Sub()
                           Dim conn As OdbcConnection = Nothing
                           Try
                               OpenLibrary(conn)
                               Dim docNumber As Integer = ObjectId()
                               RequireProfile(conn, docNumber)
                               For Each row As DataRow In Server.Query(conn, "SELECT VERSION_ID FROM DOCSADM.VERSIONS WHERE DOCNUMBER = ?", docNumber).Rows
                                   File.Delete(Server.ContentFile(Prop("%TARGET_LIBRARY"), docNumber, CInt(row("VERSION_ID"))))
                               Next
                               For Each sql As String In {"DELETE FROM DOCSADM.VERSIONS WHERE DOCNUMBER = ?", "DELETE FROM DOCSADM.PROFILE_DATA WHERE DOCNUMBER = ?",
                                                          "DELETE FROM DOCSADM.FOLDER WHERE DOCNUMBER = ?", "DELETE FROM DOCSADM.FOLDER_ITEM WHERE DOCNUMBER = ?",
                                                          "DELETE FROM DOCSADM.ROOT_OBJECT WHERE DOCNUMBER = ?", "DELETE FROM DOCSADM.SECURITY WHERE THING = ?",
                                                          "DELETE FROM DOCSADM.PROFILE WHERE DOCNUMBER = ?"}
                                   Server.Exec(conn, sql, docNumber)
                               Next
                           Finally
                               If conn IsNot Nothing Then conn.Dispose()
                           End Try
                       End Sub)
        End Function

        ''' <summary>Loads the trustees of %OBJECT_IDENTIFIER for SetTrustee/UpdateTrustees.</summary>
        Public Function FetchTrustees() As Integer
            Return Run(Sub()
                           Dim conn As OdbcConnection = Nothing
                           Try
                               OpenLibrary(conn)
                               m_oTrustees = Server.Query(conn, "SELECT PERSONORGROUP, TRUSTEE_TYPE, ACCESSRIGHTS FROM DOCSADM.SECURITY WHERE THING = ?", ObjectId()).Rows.Cast(Of DataRow)().Select(Function(r) r.ItemArray).ToList()
                           Finally
                               If conn IsNot Nothing Then conn.Dispose()
                           End Try
                       End Sub)
        End Function

        ''' <summary>Sets the rights of a user (type 2, by USER_ID) or group (type 1, by GROUP_ID).</summary>
        Public Function SetTrustee(ByVal name As String, ByVal trusteeType As Integer, ByVal rights As Integer) As Integer
            Return Run(Sub()
                           Dim conn As OdbcConnection = Nothing
                           Try
                               OpenLibrary(conn)
                               Dim id As Object = If(trusteeType = PCDApiConstants.enumPCDUserNameSearchType.PCDTRUSTEE_GROUP,
                                                     Server.Scalar(conn, "SELECT SYSTEM_ID FROM DOCSADM.GROUPS WHERE UPPER(GROUP_ID) = UPPER(?)", name),
                                                     Server.Scalar(conn, "SELECT SYSTEM_ID FROM DOCSADM.PEOPLE WHERE UPPER(USER_ID) = UPPER(?)", name))
                               If id Is Nothing Then Throw New PCDException(Server.PCD_E_TRUSTEE_NOT_FOUND, "Trustee '" & name & "' not found.")
                               m_oTrustees.RemoveAll(Function(t) CInt(t(0)) = CInt(id) AndAlso CInt(t(1)) = trusteeType)
                               m_oTrustees.Add(New Object() {CInt(id), trusteeType, rights})
                           Finally
                               If conn IsNot Nothing Then conn.Dispose()
                           End Try
                       End Sub)
        End Function

        Public Function UpdateTrustees() As Integer
            Return Run(Sub()
                           Dim conn As OdbcConnection = Nothing
                           Try
                               OpenLibrary(conn)
                               Dim docNumber As Integer = ObjectId()
                               RequireProfile(conn, docNumber)
                               Server.Exec(conn, "DELETE FROM DOCSADM.SECURITY WHERE THING = ?", docNumber)
                               For Each trustee As Object() In m_oTrustees
                                   Server.Exec(conn, "INSERT INTO DOCSADM.SECURITY (THING, PERSONORGROUP, TRUSTEE_TYPE, ACCESSRIGHTS) VALUES (?, ?, ?, ?)", docNumber, trustee(0), trustee(1), trustee(2))
                               Next
                           Finally
                               If conn IsNot Nothing Then conn.Dispose()
                           End Try
                       End Sub)
        End Function
    End Class

    ''' <summary>Finds the version to receive content; its %CONTENT is the stream that writes it.</summary>
    Public Class PCDPutDoc
        Inherits PCDError
        Private m_strDST As String
        Private ReadOnly m_oCriteria As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private m_strFile As String
        Private m_nRow As Integer

        Public Function SetDST(ByVal dst As String) As Integer
            m_strDST = dst
            Return 0
        End Function

        Public Function AddSearchCriteria(ByVal name As String, ByVal value As String) As Integer
            m_oCriteria(name) = value
            Return 0
        End Function

        Public Function Execute() As Integer
            Return Run(Sub()
                           Dim library As String = m_oCriteria("%TARGET_LIBRARY")
                           Dim docNumber As Integer = CInt(m_oCriteria("%DOCUMENT_NUMBER"))
                           Dim versionId As Integer = CInt(m_oCriteria("%VERSION_ID"))
                           Using conn As OdbcConnection = Server.Open(library)
                               Server.SessionUser(conn, m_strDST)
                               If CInt(Server.Scalar(conn, "SELECT COUNT(*) FROM DOCSADM.VERSIONS WHERE DOCNUMBER = ? AND VERSION_ID = ?", docNumber, versionId)) = 0 Then
                                   Throw New PCDException(Server.PCD_E_NO_SUCH_OBJECT, "Version " & versionId & " of document " & docNumber & " not found.")
                               End If
                           End Using
                           m_strFile = Server.ContentFile(library, docNumber, versionId)
                       End Sub)
        End Function

        Public Function SetRow(ByVal row As Integer) As Integer
            m_nRow = row
            Return 0
        End Function

        Public Function GetPropertyValue(ByVal name As String) As Object
            If m_nRow = 1 AndAlso name = "%CONTENT" AndAlso m_strFile IsNot Nothing Then Return New PCDPutStream(m_strFile)
            Return Nothing
        End Function
    End Class

    ''' <summary>Writes a version's content file; SetComplete closes it.</summary>
    Public Class PCDPutStream
        Inherits PCDError
        Implements IPCDPutStream

        Private m_oStream As FileStream

        Friend Sub New(ByVal file As String)
            m_oStream = New FileStream(file, FileMode.Create, FileAccess.Write)
        End Sub

        Private ReadOnly Property IPCDPutStream_ErrDescription As String Implements IPCDPutStream.ErrDescription
            Get
                Return ErrDescription
            End Get
        End Property

        Private ReadOnly Property IPCDPutStream_ErrNumber As Integer Implements IPCDPutStream.ErrNumber
            Get
                Return ErrNumber
            End Get
        End Property

        Public Sub Write(ByVal vData As Object, ByVal lBytes As Integer, <Runtime.InteropServices.Optional> ByRef plBytesWritten As Integer) Implements IPCDPutStream.Write
            Dim written As Integer = 0
            Run(Sub()
                    m_oStream.Write(CType(vData, Byte()), 0, lBytes)
                    written = lBytes
                End Sub)
            plBytesWritten = written
        End Sub

        Public Function SetComplete() As Integer Implements IPCDPutStream.SetComplete
            Return Run(Sub()
                           If m_oStream IsNot Nothing Then m_oStream.Dispose()
                           m_oStream = Nothing
                       End Sub)
        End Function
    End Class

End Namespace
