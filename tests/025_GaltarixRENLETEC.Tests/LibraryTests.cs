/*
 * Tests the RENLETEC library's building blocks one class at a time: exception messages and COM
 * error codes, the DataElement XML wrapper, login checks against a user-profile catalog, text and
 * folder helpers, and text logs. The UserTable tests feed the table an in-memory catalog through a
 * stub IBatchCat. A second variant of that stub runs a hook on a later catalog read, so a login
 * overlaps a profile call on another thread. Tests that touch the disk use fresh temporary files
 * or folders and delete them at the end.
 */
using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using Galtarix.AC_RENLETEC;
using Galtarix.RENLETEC;
using Galtarix.RENLETEC.Error;
using Galtarix.RENLETEC.IO;
using Galtarix.RENLETEC.Log;
using Galtarix.RENLETEC.Login.LoginCommon;
using Galtarix.RENLETEC.Login.Server.Profiles;
using Galtarix.RENLETEC.Strings;
using Galtarix.RENLETEC.Xml;
using Xunit;

public class ErrorTests
{
    [Fact]
    public void KfxException_IsADorvolinException_WithModulePrefixArgumentsAndNumber()
    {
        // The message is the module name, a colon and the format text filled with the arguments;
        // the number 5 shows in MessageWithNumber as "[5]", and Source is the owner object's type
        // name.
        DorvolinException oExc = new KfxException("Mod", this, 5, "File {0} in {1}", KfxResourceManager.GetObjArray("a.xml", "dir"));
        Assert.Equal("Mod: File a.xml in dir", oExc.Message);
        Assert.Equal("[5] Mod: File a.xml in dir", oExc.MessageWithNumber);
        Assert.Equal(typeof(ErrorTests).FullName, oExc.Source);
        // An empty or null module name leaves the message without any prefix.
        Assert.Equal("no prefix", new KfxException("", 1, "no prefix").Message);
        Assert.Equal("no module", new KfxException(null, 1, "no module").Message);

        // The COM error code is 0x800A0000 plus the error number, here 5 giving 0x800A0005; the
        // message starts with the outer text, the module and the inner message, separated by two
        // spaces.
        COMException oCom = Assert.Throws<COMException>(() => DorvolinException.RethrowAsCOMException(oExc, "Outer"));
        Assert.Equal(unchecked((int)0x800A0005), oCom.ErrorCode);
        Assert.StartsWith("Outer  Mod  Mod: File a.xml", oCom.Message);
        // An exception that is not a DorvolinException is rethrown with error number 1, giving
        // 0x800A0001.
        Assert.Equal(unchecked((int)0x800A0001), Assert.Throws<COMException>(() => DorvolinException.RethrowAsCOMException(new IOException("x"), null)).ErrorCode);
    }

    [Fact]
    public void Wrapping_FormatsTheInnerTextOnceUnderTheNewModule()
    {
        // The argument itself contains "{1}", which would be read as a placeholder if the text
        // were formatted a second time.
        DorvolinException oInner = new KfxException("Inner", 1, "File {0}", KfxResourceManager.GetObjArray("a{1}.xml"));
        // Wrapping keeps the already formatted inner text, "File a{1}.xml", and only swaps the
        // prefix to the new module.
        Assert.Equal("Outer: File a{1}.xml", new KfxException("Outer", oInner).Message);
    }

    [Fact]
    public void ResourceIds_ResolveToTheModulesStrings_AndAMissingIdSaysSo()
    {
        // The XML module's "element not found" message has error 113 and takes the element name
        // and the condition as its arguments.
        ChildNotFoundException oExc = new ChildNotFoundException(this, "Users", "Name=Ann");
        Assert.Equal(113, oExc.Error);
        Assert.Equal("Galtarix.RENLETEC.Xml: Element not found: Users with Name=Ann", oExc.Message);
        // Each exception's text comes from its own module's resources, so the prefix here is the
        // LoginCommon namespace rather than the Xml one.
        Assert.Equal("Galtarix.RENLETEC.Login.LoginCommon: Invalid user name or password.", new InvalidLoginException(this).Message);
        // A resource table that does not exist makes GetString return a "Missing resource ID" text
        // instead of throwing.
        Assert.StartsWith("Missing resource ID 7 ", new KfxResourceManager("No.Such.Table").GetString(7));
    }
}

public class DataElementTests
{
    /// <summary>
    /// Big is above the int range (2147483647), so it needs GetLongAttribute, and Done='1' is read
    /// as boolean true.
    /// </summary>
    const string Xml = "<Batch Name='B1' Priority='5' Big='9000000000' Done='1'>" +
        "<Folders><Folder Id='1'><Documents><Document><Pages><Page File='a.tif'/><Page File='b.tif'/></Pages></Document></Documents></Folder></Folders>" +
        "<Note>hello</Note></Batch>";

    [Fact]
    public void LoadFindAttributesText_AndSaveRoundTrip()
    {
        DataElement oBatch = new DataElement();
        // A freshly created element holds no node until XML is loaded into it.
        Assert.True(oBatch.IsNull());
        oBatch.SetXmlString(Xml);

        Assert.Equal("hello", oBatch.FindSingleChildElementByName("Note").ElementText);
        // A missing child comes back three ways: as a null element from
        // FindSingleChildElementByName, as null from FindChildElementByName, or as
        // ChildNotFoundException error 113 when true is passed.
        Assert.True(oBatch.FindSingleChildElementByName("Missing").IsNull());
        Assert.Null(oBatch.FindChildElementByName("Missing"));
        Assert.Equal(113, Assert.Throws<ChildNotFoundException>(() => oBatch.FindChildElementByName("Missing", true)).Error);
        // The path takes a "//" step, so Folders//Documents reaches past the Folder level; the
        // pages come back in document order.
        Assert.Equal(new[] { "a.tif", "b.tif" }, oBatch.FindAllChildElementsByName("Folders//Documents/Document/Pages/Page").Select(p => p.GetStringAttribute("File")));
        // An XPath query with an attribute predicate matches exactly one of the two pages.
        IEnumerator iPages = oBatch.FindChildElementsByQuery("//Page[@File='b.tif']");
        Assert.True(iPages.MoveNext());
        Assert.False(iPages.MoveNext());
        // GetChildElements returns only the direct children, Folders and Note, so the count is 2.
        Assert.Equal(2, oBatch.GetChildElements().Cast<DataElement>().Count());

        Assert.Equal(5, oBatch.GetIntAttribute("Priority"));
        Assert.Equal(9000000000L, oBatch.GetLongAttribute("Big"));
        Assert.True(oBatch.GetBooleanAttribute("Done"));
        // A missing attribute gives the supplied default, or "", 0 and false when no default is
        // passed.
        Assert.Equal(7, oBatch.GetIntAttribute("Missing", 7));
        Assert.Equal("", oBatch.GetStringAttribute("Missing"));
        Assert.Equal(0, oBatch.GetIntAttribute("Missing"));
        Assert.False(oBatch.GetBooleanAttribute("Missing"));

        // The new child, its attributes and the removed Priority must all survive a save to disk
        // and a reload.
        DataElement oNew = oBatch.CreateChildElement("Extra");
        oNew.SetBooleanAttribute("On", false);
        oNew.SetLongAttribute("Size", 12);
        oBatch.DeleteAttribute("Priority");
        string strFile = Path.GetTempFileName();
        oBatch.Save(strFile);
        DataElement oLoaded = new DataElement();
        oLoaded.LoadFromFile(strFile, System.Xml.ValidationType.None);
        File.Delete(strFile);
        Assert.False(oLoaded.AttributeExists("Priority"));
        Assert.False(oLoaded.FindSingleChildElementByName("Extra").GetBooleanAttribute("On"));
        Assert.Equal(12, oLoaded.FindSingleChildElementByName("Extra").GetLongAttribute("Size"));
        // GetXmlString(false) returns the element's own markup as the writer puts it: double
        // quotes and a space before "/>".
        Assert.Equal("<Page File=\"a.tif\" />", oLoaded.FindAllChildElementsByName("Folders/Folder/Documents/Document/Pages/Page")[0].GetXmlString(false));
    }

    [Fact]
    public void LoadFromFile_ABrokenFileThrowsServerXmlException()
    {
        string strFile = Path.GetTempFileName();
        File.WriteAllText(strFile, "<Batch>");
        // The truncated "<Batch>" fails to parse, and the failure surfaces as ServerXmlException
        // with error 115.
        Assert.Equal(115, Assert.Throws<ServerXmlException>(() => new DataElement().LoadFromFile(strFile)).Error);
        File.Delete(strFile);
    }
}

public class UserTableTests
{
    /// <summary>The batch catalog, as the login server hands it in.</summary>
    class BatchCat : IBatchCat
    {
        /// <summary>
        /// The UPR document returned by every GetUPRElement call, parsed afresh each time.
        /// </summary>
        public string Xml;
        /// <summary>
        /// Both dates are ignored, so this stub always hands back the full catalog.
        /// </summary>
        public DataElement GetUPRElement(DateTime dtmLastUpdated, ref DateTime dtmCurrent)
        {
            DataElement oCatalog = new DataElement();
            oCatalog.SetXmlString(Xml);
            return oCatalog;
        }
        public string ChangePassword(string strUserId, string strCurrentPassword, string strNewPassword, string strLocale) { throw new NotSupportedException(); }
        public bool IsPasswordChangeSupported() { return false; }
        public int GetUniqueSessionId() { return 1; }
    }

    /// <summary>
    /// Writes the password's encrypted characters as comma-separated decimal codes, the form the
    /// catalog's Pwd attribute holds.
    /// </summary>
    static string Codes(string strPassword)
    {
        return string.Join(",", new AscentEncryption().EncryptStringAscii(strPassword).Select(c => ((int)c).ToString()));
    }

    /// <summary>
    /// Ann has profile 1, which holds batch class 5 and right 99, and is a member of group profile
    /// 2, which holds process 10 (Scan.exe); no relationship grants process 11 (Admin.exe).
    /// </summary>
    static BatchCat Catalog(string strEnabled)
    {
        return new BatchCat { Xml =
            "<UPR><KGlobal EnableUserProfiles='" + strEnabled + "'/>" +
            "<RightTableTypes><RightTableType Table_Name='BatchDefID' RightTableType='1'/><RightTableType Table_Name='Process' RightTableType='2'/><RightTableType Table_Name='Rights' RightTableType='3'/></RightTableTypes>" +
            "<Processes><Process ProcessID='10' UniqueID='Scan.exe'/><Process ProcessID='11' UniqueID='Admin.exe'/></Processes>" +
            "<BatchClassIDs><BatchClassID BatchDefID='5'/></BatchClassIDs>" +
            "<Relationships><Relationship ProfilePrimaryKey='2' RightTablePrimaryKey='10' RightTableType='2'/>" +
            "<Relationship ProfilePrimaryKey='1' RightTablePrimaryKey='5' RightTableType='1'/><Relationship ProfilePrimaryKey='1' RightTablePrimaryKey='99' RightTableType='3'/></Relationships>" +
            "<Users><User UserID='Ann' Name='Ann Lee' Description='Operator' ProfilePrimaryKey='1' Pwd='" + Codes("secret") + "'/></Users>" +
            "<MemberUsers><MemberUser UserProfilePrimaryKey='1' GroupProfilePrimaryKey='2'/></MemberUsers></UPR>" };
    }

    [Fact]
    public void ValidateLogin_ChecksPasswordThenModule_WithGroupRights()
    {
        UserTable oTable = new UserTable(Catalog("1"));
        Assert.True(oTable.IsProfilesFeatureEnabled());
        // User ID and module name are matched regardless of case, so "ANN" and "scan.exe" still
        // log in.
        IUserProfileInfo oUser = oTable.ValidateLogin("ANN", "secret", "scan.exe");
        Assert.Equal("Ann Lee", oUser.UserName);
        // Right 99 comes from Ann's own profile, while Scan.exe is reached only through group
        // profile 2.
        Assert.Equal(new[] { 99 }, oUser.GetRights());
        Assert.Equal(new[] { "Scan.exe" }, oUser.GetModules());

        Assert.Throws<InvalidLoginException>(() => oTable.ValidateLogin("Ann", "wrong", "Scan.exe"));
        Assert.Throws<InvalidLoginException>(() => oTable.ValidateLogin("Bob", "secret", "Scan.exe"));
        // Admin.exe exists as process 11 but no profile of Ann's grants it, so a correct password
        // still ends in NoAccessException.
        Assert.Throws<NoAccessException>(() => oTable.ValidateLogin("Ann", "secret", "Admin.exe"));
    }

    [Fact]
    public void GetProfileInfoForUser_FindsUsersOnlyWhileProfilesAreEnabled()
    {
        // The lookup ignores case, so "ann" finds Ann's description.
        Assert.Equal("Operator", new UserTable(Catalog("1")).GetProfileInfoForUser("ann").UserDescription);
        Assert.Null(new UserTable(Catalog("1")).GetProfileInfoForUser("Bob"));
        UserTable oOff = new UserTable(Catalog("0"));
        Assert.False(oOff.IsProfilesFeatureEnabled());
        // With EnableUserProfiles='0' even a user in the catalog is not returned.
        Assert.Null(oOff.GetProfileInfoForUser("Ann"));
    }

    /// <summary>A catalog that has not changed since it was first read.</summary>
    class StillCat : BatchCat, IBatchCat
    {
        /// <summary>
        /// A one-shot hook run on the next catalog read after the first.
        /// </summary>
        public Action OnCheck;
        /// <summary>
        /// Listing IBatchCat again on this class makes interface calls reach this method, which
        /// hides the base one with new.
        /// </summary>
        public new DataElement GetUPRElement(DateTime dtmLastUpdated, ref DateTime dtmCurrent)
        {
            // A last-update time of zero ticks is the first read and gets the full catalog; later
            // reads return null, the unchanged case the summary names.
            if (dtmLastUpdated.Ticks == 0) return base.GetUPRElement(dtmLastUpdated, ref dtmCurrent);
            // The hook is taken and cleared before it runs, so it fires at most once.
            Action oCheck = OnCheck;
            OnCheck = null;
            if (oCheck != null) oCheck();
            return null;
        }
    }

    [Fact]
    public void ALogin_AndAProfileCallOnAnotherThread_BothFinish()
    {
        StillCat oCat = new StillCat { Xml = Catalog("1").Xml };
        UserTable oTable = new UserTable(oCat);
        // Fetching the profile first performs the zero-tick read, so the login's own read goes
        // into the hook branch.
        IUserProfileInfo oUser = oTable.GetProfileInfoForUser("Ann");
        Thread oMember = new Thread(() => { string s = oUser.UserName; }) { IsBackground = true };
        // the login holds the table while the profile call starts
        oCat.OnCheck = () => { oMember.Start(); Thread.Sleep(300); };
        Thread oLogin = new Thread(() => oTable.ValidateLogin("Ann", "secret", "Scan.exe")) { IsBackground = true };
        oLogin.Start();
        // Both threads must end within 10 seconds each; a thread that blocks on the other makes
        // Join time out and the assertion fail.
        Assert.True(oLogin.Join(10000) && oMember.Join(10000));
    }
}

public class TextToolTests
{
    [Fact]
    public void KfxDateTimeParser_ReadsDatesOfOtherCultures_AndGivesMinValueForNonsense()
    {
        // The culture is forced to en-US and restored in finally, so the test does not depend on
        // the machine's settings or leak into other tests.
        CultureInfo oOld = Thread.CurrentThread.CurrentCulture;
        try
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            // A day-first date such as 31.03.2024 is not the en-US format, yet it still parses to
            // 31 March 2024.
            Assert.Equal(new DateTime(2024, 3, 31), KfxDateTimeParser.TryParse("31.03.2024"));
            // Text that no culture can read gives DateTime.MinValue instead of an exception.
            Assert.Equal(DateTime.MinValue, KfxDateTimeParser.TryParse("no date"));
        }
        finally
        {
            Thread.CurrentThread.CurrentCulture = oOld;
        }
    }

    [Fact]
    public void NullReplacer_IsMadeByItsProgId_AndSwapsNulls()
    {
        // The object is created through its COM ProgID, so the class must be registered for COM on
        // the test machine.
        object oReplacer = Microsoft.VisualBasic.Interaction.CreateObject("Galtarix.RENLETEC.NullReplacer");
        INullReplacer oNulls = Assert.IsAssignableFrom<INullReplacer>(oReplacer);
        // Each NUL character is swapped for U+0100 and swapped back on restore.
        Assert.Equal("a\u0100b", oNulls.ReplaceNulls("a\0b"));
        Assert.Equal("a\0b", oNulls.RestoreNulls("a\u0100b"));
    }

    [Fact]
    public void StringTokenizer_SplitsAndSkipsEmptyTokens()
    {
        // Each character of ",;" is a delimiter, and the empty token between the two commas is
        // dropped, leaving 3 tokens.
        StringTokenizer oTokens = new StringTokenizer("a,,b;c", ",;");
        Assert.Equal(3, oTokens.Count);
        Assert.Equal("a", oTokens.NextToken());
        Assert.Equal("b", oTokens.NextToken());
        Assert.Equal("c", oTokens.NextToken());
        Assert.False(oTokens.HasMoreTokens());
        // Reading past the last token throws.
        Assert.ThrowsAny<Exception>(() => oTokens.NextToken());
    }

    [Fact]
    public void StringTokenizer_WithTheDefaultDelimiters_SkipsEmptyTokens()
    {
        // Without a delimiter argument, spaces, tabs and line breaks split the text, and the runs
        // of them yield no empty tokens.
        StringTokenizer oTokens = new StringTokenizer(" a  b\t\r\n");
        Assert.Equal(2, oTokens.Count);
        Assert.Equal("a", oTokens.NextToken());
        Assert.Equal("b", oTokens.NextToken());
        Assert.False(oTokens.HasMoreTokens());
    }

    [Fact]
    public void Folder_StripPath_OfAPathWithDotDot_GivesThePartAfterTheBeginPart()
    {
        string strRoot = Path.GetTempPath();
        // The ".." is resolved first, so x\..\dst\sub\f.txt becomes dst\sub\f.txt and stripping
        // the dst part leaves sub\f.txt.
        Assert.Equal(Path.Combine("sub", "f.txt"), Folder.StripPath(Path.Combine(strRoot, "x", "..", "dst", "sub", "f.txt"), Path.Combine(strRoot, "dst")));
    }

    [Fact]
    public void Folder_CopiesFoldersAndStripsPaths()
    {
        string strRoot = Path.Combine(Path.GetTempPath(), "folder-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(Path.Combine(strRoot, "src", "sub"));
        File.WriteAllText(Path.Combine(strRoot, "src", "sub", "f.txt"), "x");
        // Folders are passed as FileInfo objects too, and the copy carries the nested sub folder
        // and its file.
        Folder.CopyFileOrFolder(new FileInfo(Path.Combine(strRoot, "src")), new FileInfo(Path.Combine(strRoot, "dst")));
        Assert.Equal("x", File.ReadAllText(Path.Combine(strRoot, "dst", "sub", "f.txt")));
        Assert.Equal(Path.Combine("sub", "f.txt"), Folder.StripPath(Path.Combine(strRoot, "dst", "sub", "f.txt"), Path.Combine(strRoot, "dst")));
        // The folder name is matched regardless of case: "images" is found in a path containing
        // "Images".
        Assert.True(Folder.FolderContainInPath(@"C:\Capture\Images\b.tif", "images"));
        Directory.Delete(strRoot, true);
    }
}

public class TextLogTests
{
    [Fact]
    public void CTextLog_WritesMonthlyFiles_FallsBackToTheAltFolder_AndKeepsLastLines()
    {
        string strRoot = Path.Combine(Path.GetTempPath(), "textlog-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(strRoot);
        string strBlocked = Path.Combine(strRoot, "blocked");
        // Because a file already sits at the main folder's path, the log cannot use it and must
        // write into the alt folder.
        File.WriteAllText(strBlocked, "");   // a file where the main folder should be
        CTextLog oLog = new CTextLog(strBlocked, Path.Combine(strRoot, "alt"), "APP");
        oLog.UpdateLog("hello");
        // Log files are named with the prefix, an underscore and the two-digit year and month, so
        // each month gets its own file.
        string strName = "APP_" + DateTime.Now.ToString("yyMM") + ".txt";
        Assert.EndsWith(", hello", File.ReadAllText(Path.Combine(strRoot, "alt", strName)).TrimEnd());
        // GetLogLines(0, 1) gives the newest line; a count of 0 gives an empty result.
        Assert.EndsWith(", hello", oLog.GetLogLines(0, 1)[0]);
        Assert.Empty(oLog.GetLogLines(0, 0));

        // With one argument the last path part, ERR, is the file prefix, and the folder "main" is
        // created because it does not yet exist.
        new CTextLog(Path.Combine(strRoot, "main", "ERR")).UpdateLog(new IOException("disk full"));
        // An exception is written with its type name and message.
        Assert.Contains("System.IO.IOException: disk full", File.ReadAllText(Path.Combine(strRoot, "main", "ERR_" + DateTime.Now.ToString("yyMM") + ".txt")));
        Directory.Delete(strRoot, true);
    }

    [Fact]
    public void ConsoleLog_WritesToTheConsole_AndKeepsNothing()
    {
        // Console output is redirected to a StringWriter and restored in finally, so the written
        // line can be read back.
        TextWriter oOld = Console.Out;
        StringWriter oOut = new StringWriter();
        Console.SetOut(oOut);
        try
        {
            ConsoleLog.s_oLog.UpdateLog("to the console");
        }
        finally
        {
            Console.SetOut(oOld);
        }
        // The console line ends with a colon followed by the text.
        Assert.EndsWith(":to the console", oOut.ToString().TrimEnd());
        // The console log keeps no lines to read back.
        Assert.Empty(ConsoleLog.s_oLog.GetLogLines(0, 10));
    }
}
