Imports Galtarix.AbsDB
Imports Galtarix.ValvoNia
Imports Xunit

Public Class VariableInterfaceTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so these objects are rebuilt each time and writes
    ''' such as the batch field update below stay within one test.
    ''' </summary>
    Private ReadOnly m_oSession As New AbsOpsSession With {.StationID = "ST1", .ProcessID = 4, .UserName = "Ann",
        .SiteInfo = New AbsSiteInfo With {.SiteID = 7}}
    Private ReadOnly m_oBatchDef As New AbsBatchDef With {.Name = "Invoices"}
    Private ReadOnly m_oBatch As New AbsBatch With {.Name = "B-17", .ExternalBatchID = 17, .ActualDocs = 3,
        .BatchDef = m_oBatchDef, .CreateDateTime = New DateTime(2024, 5, 6, 7, 8, 9)}
    Private ReadOnly m_oDocument As New AbsDocument With {.UniqueID = 42,
        .FormDef = New AbsFormDef With {.Name = "Form A", .DocumentDef = New AbsDocumentDef With {.Name = "Invoice"}}}

    ''' <summary>
    ''' The process with ID 4 matches the session's ProcessID and names {Queue}; the archived
    ''' statistic supplies {Scan Operator's User ID}; Amount is the batch field and Vendor the index
    ''' field used later.
    ''' </summary>
    Public Sub New()
        m_oSession.GetProcessColl(2, AbsCollType.ActiveColl).Add(New AbsProcess With {.ProcessID = 4, .Name = "Validation"})
        m_oBatchDef.GetUserFldDefColl(2, AbsCollType.ActiveColl).Add(New AbsUserFldDef With {.Name = "Amount", .Type = 4})
        m_oBatch.GetUserFieldColl(2, AbsCollType.ActiveColl).Add(New AbsUserField With {.Name = "Amount", .Type = 4, .Value = "12"})
        m_oBatch.GetArchivedStatistics(2, AbsCollType.ActiveColl).Add(New AbsStatistics With {.ProcessID = 1, .UserID = "scanner", .StationID = "SCAN1"})
        m_oDocument.GetPageColl(2, AbsCollType.ActiveColl).Add(New AbsPage With {.OriginalFileName = "page1", .RollNumber = 5})
        m_oDocument.GetFieldColl(2, AbsCollType.ActiveColl).Add(New AbsField With {.Name = "Vendor", .Type = 12, .Value = "ACME"})
    End Sub

    ''' <summary>
    ''' Each test gets a fresh VariableInterface bound to the shared session, batch, batch class and
    ''' document.
    ''' </summary>
    Private Function NewVariables() As VariableInterface
        Dim oVariables As New VariableInterface
        oVariables.Session = m_oSession
        oVariables.Batch = m_oBatch
        oVariables.BatchDef = m_oBatchDef
        oVariables.Document = m_oDocument
        Return oVariables
    End Function

    <Fact>
    Public Sub ExpandFillsBuiltInMacrosFromSessionBatchAndHistory()
        ' Traced, Batch ID takes ExternalBatchID 17, Document Count takes ActualDocs 3, and the
        ' creation date keeps only its date part. {Queue} becomes the name of process 4, {User
        ' Name} becomes the OS user rather than the session user, and the two Sequence Numbers
        ' become 1 then 2, which gives "12". Unknown or unsupported names stay in the text.
        Dim strText As String = "{Batch Name}/{Batch ID}/{Batch Class Name}/{Document Count}/{Batch Creation Date}/{Station ID}/{Site ID}/" &
            "{Operator Name}/{Queue}/{Scan Operator's User ID}/{Validation Operator's Station ID}/{User Name}/{Sequence Number}{Sequence Number}/{Nope}"
        Assert.True(NewVariables().Expand(strText))
        Assert.Equal("B-17/17/Invoices/3/" & New DateTime(2024, 5, 6).ToShortDateString() & "/ST1/7/Ann/Validation/scanner/" &
            "{Validation Operator's Station ID}/" & Environment.UserName & "/12/{Nope}", strText)
    End Sub

    <Fact>
    Public Sub ExpandMacroReadsTheDocumentAndItsFirstPage()
        Dim oVariables As VariableInterface = NewVariables()
        ' The first page's OriginalFileName page1 gains a .tif extension. {Remote Validation User
        ' ID} stays unexpanded until the document has that property.
        Assert.Equal("42 Form A Invoice page1.tif 5 {Remote Validation User ID}",
            oVariables.ExpandMacro("{Document ID} {Document Form Name} {Document Class Name} {First Page Original File Name} {First Page Roll Number} {Remote Validation User ID}"))
        ' The remote user is read from the UserID property stored under BchSrv.exe.
        m_oDocument.SetDocumentProperty("BchSrv.exe", "UserID", "remote1")
        Assert.Equal("remote1", oVariables.ExpandMacro("{Remote Validation User ID}"))
    End Sub

    <Fact>
    Public Sub ValueReadsBatchIndexAndEnvironmentFieldsAndHashWritesABatchField()
        Dim oVariables As VariableInterface = NewVariables()
        ' A %name% reference reads an environment variable; the lower-case name here finds the one
        ' set in upper case.
        Environment.SetEnvironmentVariable("VALVONIA_TEST_VAR", "env1")
        Assert.Equal("env1", oVariables.Value("%valvonia_test_var%"))
        ' A $name reference reads the batch field of that name.
        Assert.Equal("12", oVariables.Value("$amount"))
        ' {@field} index references stay literal until EnableIndexFieldExpansion is set.
        Assert.Equal("{@Vendor}", oVariables.ExpandMacro("{@Vendor}"))
        oVariables.EnableIndexFieldExpansion = True
        Assert.Equal("ACME", oVariables.ExpandMacro("{@Vendor}"))
        ' Value also accepts a bare macro name in any case, without braces.
        Assert.Equal("B-17", oVariables.Value("batch name"))
        ' "#Name,Value" stores Value and expands to the value before the write.
        Assert.Equal("12", oVariables.ExpandMacro("{#Amount,99}"))
        ' The write lands in the batch's own user field collection.
        Assert.Equal("99", m_oBatch.GetUserFieldColl(2, AbsCollType.ActiveColl)(0).Value)
    End Sub

    <Fact>
    Public Sub MacrosWhoseContextIsMissingStayInTheText()
        ' With no session, batch or document set, nothing that depends on them can be filled in.
        Dim oVariables As New VariableInterface
        Dim strText As String = "{Batch Name} {Document ID}"
        ' Expand returns False when nothing was replaced, and it leaves the text untouched.
        Assert.False(oVariables.Expand(strText))
        Assert.Equal("{Batch Name} {Document ID}", strText)
        Assert.Equal(String.Empty, oVariables.Value("Batch Name"))
        Assert.Equal("{Batch Class Name}", oVariables.ExpandMacro("{Batch Class Name}"))
    End Sub

    <Fact>
    Public Sub ValidateRefusesUnknownMacrosAndIncompatibleTypes()
        Dim oVariables As New VariableInterface
        ' Known macros pass for field type 12, a misspelled name fails, and {Batch Name} is
        ' refused for type 4. Text with only an unclosed brace holds no macro, so it passes.
        Assert.True(oVariables.Validate("Ref {Batch Name}-{Document ID}", 12))
        Assert.False(oVariables.Validate("Ref {Batch Nme}", 12))
        Assert.False(oVariables.Validate("{Batch Name}", 4))
        Assert.True(oVariables.Validate("{Document ID}", 6))
        Assert.True(oVariables.Validate("{Current Date}", 9))
        Assert.True(oVariables.Validate("{unclosed", 4))
    End Sub

    <Fact>
    Public Sub HasMacroFindsAnyKnownName()
        Dim oVariables As New VariableInterface
        ' HasMacro needs at least one closed brace pair naming a known macro; unknown or unclosed
        ' names do not count.
        Assert.True(oVariables.HasMacro("x {Nope} {Batch Name}"))
        Assert.False(oVariables.HasMacro("x {Nope}"))
        Assert.False(oVariables.HasMacro("no macro {Batch Name"))
    End Sub

    <Fact>
    Public Sub GetDisplayListFollowsTheContextAndHidesHiddenMacros()
        Dim oVariables As VariableInterface = NewVariables()
        ' With every flag False, only macros needing no context, such as {Current Date}, are
        ' listed.
        Dim strNone As String = oVariables.GetDisplayList(False, False, False, False)
        Assert.Contains("{Current Date}", strNone)
        Assert.DoesNotContain("{Batch Name}", strNone)
        Assert.DoesNotContain("{Document ID}", strNone)
        Assert.DoesNotContain("{Batch Class Name}", strNone)
        Dim strAll As String = oVariables.GetDisplayList(True, True, True, True)
        ' With every flag True, the batch field {$Amount} comes first, directly followed by the
        ' next macro with no separator. {Queue} and {Index Operator's Station ID} stay hidden even
        ' then.
        Assert.StartsWith("{$Amount}{", strAll)
        Assert.Contains("{Document ID}", strAll)
        Assert.DoesNotContain("{Queue}", strAll)
        Assert.DoesNotContain("{Index Operator's Station ID}", strAll)
    End Sub

    <Fact>
    Public Sub GetDefaultForTypeGivesExpandableDatesAndZeroForNumbers()
        Dim oVariables As New VariableInterface
        ' Types 9 and 10 default to macros, so the value is filled in when it is expanded; type 4
        ' defaults to "0" and type 12 to empty.
        Assert.Equal("{Current Date}", oVariables.GetDefaultForType(9))
        Assert.Equal("{Current Time}", oVariables.GetDefaultForType(10))
        Assert.Equal("0", oVariables.GetDefaultForType(4))
        Assert.Equal("", oVariables.GetDefaultForType(12))
    End Sub

End Class
