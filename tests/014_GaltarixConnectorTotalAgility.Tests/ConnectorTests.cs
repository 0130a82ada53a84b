using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Xml.Linq;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.Runtime;
using Galtarix.ReleaseLib;
using Galtarix.TAPCommon.TAPControls;
using Galtarix.TotalAgility.SdkServices;
using Xunit;

/// <summary>
/// The connector as the release hosts drive it, over the example batch class file (a TA export set up for two
/// invoices of one page each) and the stand-in services on loopback.
/// </summary>
public class ConnectorTests : IDisposable
{
    private const string Url = "http://127.0.0.1:8745/TotalAgility/Services/SDK/";
    private readonly string _dir = Path.Combine(Path.GetTempPath(), "ta-" + Guid.NewGuid().ToString("N"));

    public ConnectorTests()
    {
        Directory.CreateDirectory(Path.Combine(_dir, "Batch"));
        Directory.CreateDirectory(Path.Combine(_dir, "Store"));
        File.Copy("Server.xml", Path.Combine(_dir, "Store", "Server.xml"));
        File.WriteAllText(Path.Combine(_dir, "Batch", "1-1.tif"), "page 1");
        File.WriteAllText(Path.Combine(_dir, "Batch", "2-1.tif"), "page 2");
        var batchClass = XElement.Load("Invoices.xml");
        batchClass.Descendants("CustomProperty").Single(p => (string)p.Attribute("Name") == "URL").SetAttributeValue("Value", Url);
        batchClass.Save(BatchClassPath);
    }

    public void Dispose()
    {
        Directory.Delete(_dir, true);
    }

    private string BatchClassPath
    {
        get { return Path.Combine(_dir, "Invoices.xml"); }
    }

    private XElement Setup
    {
        get { return XElement.Load(BatchClassPath).Descendants("ReleaseSetup").Single(); }
    }

    /// <summary>Releases every document of the file through the release script as the Release module does.</summary>
    private KfxReturnValue[] Release(BatchClassFile file)
    {
        var script = new ReleaseScript();
        var batch = file.Root.Element("Batch");
        var documents = batch.Elements("Document").ToList();
        var data = new ReleaseData(new ReleaseSetupData(file, "Invoice", "TA Export"), batch, documents[0]);
        script.DocumentData = data;
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.OpenScript());
        var results = documents.Select(d =>
        {
            data.SetDocument(batch, d);
            return script.ReleaseDoc();
        }).ToArray();
        script.CloseScript();
        return results;
    }

    [Fact]
    public void Release_CreatesAJobWithTheFieldValuesAndADocumentWithItsPages()
    {
        // The second invoice has two pages of different widths.
        var file = XElement.Load(BatchClassPath);
        file.Descendants("Page").Last().AddAfterSelf(new XElement("Page", new XAttribute("File", "Batch/2-2.tif")));
        file.Save(BatchClassPath);
        for (var page = 1; page <= 2; page++)
        {
            using (var image = new Bitmap(30 + 10 * page, 52)) image.Save(Path.Combine(_dir, "Batch", "2-" + page + ".tif"), ImageFormat.Tiff);
        }
        var hosts = Program.Start(Url, Path.Combine(_dir, "Store"));
        try
        {
            Assert.All(Release(new BatchClassFile(BatchClassPath)), r => Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, r));
        }
        finally
        {
            foreach (var host in hosts) host.Close();
        }

        var jobs = Directory.GetFiles(Path.Combine(_dir, "Store", "Jobs"), "*.xml").Select(XElement.Load).ToList();
        var job = jobs.Single(j => (string)j.Attribute("CaseReference") == "INV-1002");
        Assert.Equal("P100", (string)job.Attribute("Process"));
        Assert.Equal("Globex", (string)job.Elements("Variable").Single(v => (string)v.Attribute("Id") == "V102"));
        Assert.Equal("North", (string)job.Elements("Variable").Single(v => (string)v.Attribute("Id") == "V103"));

        // The job's document variable names the document made from the release, which holds the page and the fields.
        var documentId = (string)job.Elements("Variable").Single(v => (string)v.Attribute("Id") == "V104");
        var document = XElement.Load(Path.Combine(_dir, "Store", "Documents", documentId + ".xml"));
        Assert.Equal("T100", (string)document.Attribute("DocumentType"));
        Assert.Equal("INV-1002", (string)document.Elements("Field").Single(f => (string)f.Attribute("Id") == "F101"));
        using (var tiff = Image.FromFile(Path.Combine(_dir, "Store", "Documents", (string)document.Attribute("File"))))
        {
            // Both pages, in order, in the one multipage TIFF.
            Assert.Equal(new[] { 40, 50 }, Enumerable.Range(0, tiff.GetFrameCount(FrameDimension.Page)).Select(i =>
            {
                tiff.SelectActiveFrame(FrameDimension.Page, i);
                return tiff.Width;
            }));
        }
        Assert.Equal(2, jobs.Count);
    }

    /// <summary>Answers the setup's warning box, the one form that is no ConfigDialog, with OK.</summary>
    private static bool ConfirmWarning(Form form)
    {
        if (form.Name == "ConfigDialog") return false;
        form.Controls.OfType<Button>().Single(b => b.Text == "OK").PerformClick();
        return true;
    }

    /// <summary>
    /// Runs the setup dialog as the Administration module does. Each answer gets the top form and says whether it is
    /// done; a form that no answer expects is closed after 20 seconds, so that a hanging dialog fails the test.
    /// </summary>
    private void RunSetup(params Func<Form, bool>[] answers)
    {
        var next = 0;
        var deadline = DateTime.Now.AddSeconds(20);
        var timer = new Timer { Interval = 300 };
        timer.Tick += (s, e) =>
        {
            var form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible);
            if (form == null) return;
            if (next < answers.Length && answers[next](form)) next++;
            if (DateTime.Now > deadline) form.Close();
        };
        timer.Start();
        var script = new SetupScript { SetupData = new ReleaseSetupData(new BatchClassFile(BatchClassPath), "Invoice", "TA Export") };
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.OpenScript());
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.RunUI());
        script.CloseScript();
        timer.Stop();
        Assert.True(DateTime.Now < deadline, "The setup dialog hung.");
        Assert.Equal(answers.Length, next);
    }

    private static T Find<T>(Control parent, string name) where T : Control
    {
        return (T)parent.Controls.Find(name, true).Single();
    }

    /// <summary>Clicks the button after the answer returns, so that a dialog it opens runs on its own.</summary>
    private static void PostClick(Form form, string button)
    {
        form.BeginInvoke(new Action(() => Find<Button>(form, button).PerformClick()));
    }

    /// <summary>Picks an index field from the link menu of the row of that destination.</summary>
    private static void Map(Form form, string links, string destination, string field)
    {
        var row = Find<TAPLinks>(form, links).Rows.Single(r => r.Destination.ID == destination);
        var menu = (TAPLinksContextMenu)row.GetType().GetProperty("linkContextMenu", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(row);
        menu.LoadFullMenu();
        menu.Items.OfType<ToolStripMenuItem>().SelectMany(i => i.DropDownItems.OfType<ToolStripMenuItem>()).First(i => i.Name == field).PerformClick();
    }

    [Fact]
    public void Setup_SavesACustomImageFolderAndTwoMappedFields_WhichTheReleaseUses()
    {
        // The example's vendor links are taken out; the user maps them again.
        var file = XElement.Load(BatchClassPath);
        file.Descendants("Link").Where(l => ((string)l.Attribute("Destination")).EndsWith("F102") || (string)l.Attribute("Destination") == "V102").Remove();
        file.Save(BatchClassPath);
        var images = Path.Combine(_dir, "Images");
        var hosts = Program.Start(Url, Path.Combine(_dir, "Store"));
        try
        {
            RunSetup(form =>
            {
                if (form.Name != "ConfigDialog") return false;
                // Leaving the server tab logs on; the user maps the vendor on the document and process tabs.
                var tabs = Find<TabControl>(form, "tabControlPages");
                tabs.SelectedIndex = 3;
                Map(form, "tapLinksDocumentFields", "F102", "Vendor");
                tabs.SelectedIndex = 2;
                Map(form, "tapLinksProcessVariables", "V102", "Vendor");
                tabs.SelectedIndex = 1;
                Find<CheckBox>(form, "checkBoxSaveImages").Checked = true;
                Find<TextBox>(form, "textBoxRootFolder").Text = images;
                PostClick(form, "buttonRootFolderBrowse");
                return true;
            }, form =>
            {
                if (form.Name != "CustomFolderDialog") return false;
                // Add Folder opens the menu of capture values; the user picks the index field Vendor.
                Find<Button>(form, "buttonAddFolder").PerformClick();
                var menu = (ContextMenuStrip)form.GetType().GetField("_exportValuesMenu", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(form);
                menu.Items.OfType<ToolStripMenuItem>().SelectMany(i => i.DropDownItems.OfType<ToolStripItem>()).First(i => (string)i.Tag == "Vendor").PerformClick();
                menu.Close();
                PostClick(form, "buttonOK");
                return true;
            }, form =>
            {
                if (form.Name != "ConfigDialog" || Find<TextBox>(form, "textBoxRootFolder").Text == images) return false;
                PostClick(form, "buttonOK");
                return true;
            },
            // No process variable is mapped from the repository document ID: the user goes on.
            ConfirmWarning);

            var setup = Setup;
            Assert.Equal("True", (string)setup.Elements("CustomProperty").Single(p => (string)p.Attribute("Name") == "ExportImagesToFolder").Attribute("Value"));
            Assert.Equal(new[] { "Vendor", "Vendor" }, setup.Elements("Link").Where(l => (string)l.Attribute("Destination") == "V102" ||
                ((string)l.Attribute("Destination")).EndsWith("F102")).Select(l => (string)l.Attribute("Source")));
            Assert.All(Release(new BatchClassFile(BatchClassPath)), r => Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, r));
        }
        finally
        {
            foreach (var host in hosts) host.Close();
        }
        // The images go to a folder per vendor under the chosen folder; job and document hold the vendor.
        Assert.Equal(new[] { "Acme", "Globex" }, Directory.GetDirectories(images).Select(Path.GetFileName).OrderBy(n => n));
        var jobs = Directory.GetFiles(Path.Combine(_dir, "Store", "Jobs"), "*.xml").Select(XElement.Load).ToList();
        var job = jobs.Single(j => (string)j.Attribute("CaseReference") == "INV-1002");
        Assert.Equal("Globex", (string)job.Elements("Variable").Single(v => (string)v.Attribute("Id") == "V102"));
        var document = XElement.Load(Path.Combine(_dir, "Store", "Documents", (string)job.Elements("Variable").Single(v => (string)v.Attribute("Id") == "V104") + ".xml"));
        Assert.Equal("Globex", (string)document.Elements("Field").Single(f => (string)f.Attribute("Id") == "F102"));
    }

    /// <summary>Gives the files under a folder by their paths below it.</summary>
    private static string[] FilesUnder(string folder)
    {
        return Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Select(f => f.Substring(folder.Length + 1)).OrderBy(f => f).ToArray();
    }

    [Fact]
    public void Setup_DefaultFolderOfCaptureValues_AndMappedLinks_ReleaseAlikeAfterASecondSave()
    {
        // The example's region link is taken out and its vendor is mapped as a text with an index field.
        var file = XElement.Load(BatchClassPath);
        file.Descendants("Link").Single(l => (string)l.Attribute("Destination") == "V103").Remove();
        var vendor = file.Descendants("Link").Single(l => (string)l.Attribute("Destination") == "V102");
        vendor.SetAttributeValue("Source", "VEN6:{@Vendor}");
        vendor.SetAttributeValue("SourceType", "1");
        file.Save(BatchClassPath);
        var folder = Path.Combine(_dir, "TA Documents");
        var files = new string[2][];
        var hosts = Program.Start(Url, Path.Combine(_dir, "Store"));
        try
        {
            for (var run = 0; run < 2; run++)
            {
                RunSetup(form =>
                {
                    if (form.Name != "ConfigDialog") return false;
                    Find<TabControl>(form, "tabControlPages").SelectedIndex = 2;
                    // Reopened, the user picks the invoice number again, so every row is saved anew as the dialog shows it.
                    if (run == 1) Map(form, "tapLinksProcessVariables", "V101", "Invoice Number");
                    else
                    {
                        // The user maps the batch field Region and copies the images into the default folder, placed in this test's folder.
                        Map(form, "tapLinksProcessVariables", "V103", "Region");
                        Find<CheckBox>(form, "checkBoxSaveImages").Checked = true;
                        var root = Find<TextBox>(form, "textBoxRootFolder");
                        root.Text = root.Text.Replace(Environment.GetFolderPath(Environment.SpecialFolder.Personal), _dir);
                    }
                    PostClick(form, "buttonOK");
                    return true;
                }, ConfirmWarning);
                Assert.All(Release(new BatchClassFile(BatchClassPath)), r => Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, r));
                files[run] = FilesUnder(folder);
                Directory.Delete(folder, true);
            }
        }
        finally
        {
            foreach (var host in hosts) host.Close();
        }
        // Each release puts the images into <folder>/<batch class>/<document class>/<document ID>/ and sends the same values.
        Assert.Equal(new[] { Path.Combine("Invoices", "Invoice", "1", "00000001.TIF"), Path.Combine("Invoices", "Invoice", "2", "00000002.TIF") }, files[0]);
        Assert.Equal(files[0], files[1]);
        var jobs = Directory.GetFiles(Path.Combine(_dir, "Store", "Jobs"), "*.xml").Select(XElement.Load).Where(j => (string)j.Attribute("CaseReference") == "INV-1002").ToList();
        Assert.Equal(2, jobs.Count);
        Assert.All(jobs, j => Assert.Equal("VEN6:Globex", (string)j.Elements("Variable").Single(v => (string)v.Attribute("Id") == "V102")));
        Assert.All(jobs, j => Assert.Equal("North", (string)j.Elements("Variable").Single(v => (string)v.Attribute("Id") == "V103")));
    }

    [Fact]
    public void Setup_FiveOKsInARow_AreEachAnsweredAndClose()
    {
        var hosts = Program.Start(Url, Path.Combine(_dir, "Store"));
        try
        {
            // OK logs on and reads the server's categories, processes and groups before it saves.
            for (var i = 0; i < 5; i++)
            {
                RunSetup(form =>
                {
                    if (form.Name != "ConfigDialog") return false;
                    PostClick(form, "buttonOK");
                    return true;
                });
            }
        }
        finally
        {
            foreach (var host in hosts) host.Close();
        }
    }

    [Fact]
    public void Release_WithoutAServer_ReportsTheScriptsErrorForEachDocument()
    {
        var file = new BatchClassFile(BatchClassPath);
        Assert.All(Release(file), r => Assert.NotEqual(KfxReturnValue.KFX_REL_SUCCESS, r));
        Assert.Equal(2, file.Messages.Count(m => m.Contains("TotalAgility")));
    }

    private static KfxReturnValue Action(SetupScript script, KfxActionValue action, string data1 = "", string data2 = "")
    {
        return script.ActionEvent(ref action, ref data1, ref data2);
    }

    [Fact]
    public void SetupFieldEvents_RenameAndDeleteRewriteTheLinks()
    {
        // A rename is written to the release setup at the end of the sequence, for variables and document fields alike.
        var script = new SetupScript { SetupData = new ReleaseSetupData(new BatchClassFile(BatchClassPath), "Invoice", "TA Export") };
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.OpenScript());
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, Action(script, KfxActionValue.KFX_REL_START));
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, Action(script, KfxActionValue.KFX_REL_INDEXFIELD_RENAME, "Vendor", "Supplier"));
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, Action(script, KfxActionValue.KFX_REL_END));
        script.CloseScript();
        var links = Setup.Elements("Link").ToList();
        Assert.Equal(new[] { "Supplier", "Supplier" }, links.Where(l => ((string)l.Attribute("Destination")).EndsWith("F102") ||
            (string)l.Attribute("Destination") == "V102").Select(l => (string)l.Attribute("Source")));

        // A deleted field's links leave the setup data at once (the end of that sequence opens the setup dialog).
        var setupData = new ReleaseSetupData(new BatchClassFile(BatchClassPath), "Invoice", "TA Export");
        script = new SetupScript { SetupData = setupData };
        script.OpenScript();
        Action(script, KfxActionValue.KFX_REL_START);
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, Action(script, KfxActionValue.KFX_REL_BATCHFIELD_DELETE, "Region"));
        var destinations = setupData.Links.Cast<ILink>().Select(l => l.Destination).ToList();
        Assert.DoesNotContain("V103", destinations);
        Assert.Contains("V102", destinations);
    }

    [Fact]
    public void Settings_SavedByTheSetup_AreReadBack()
    {
        var storage = new ScriptDataStorage(new ReleaseSetupData(new BatchClassFile(BatchClassPath), "Invoice", "TA Export"));
        var config = storage.Load();
        config.Process = new Galtarix.Connector.TotalAgility.ServiceClient.TAIdentity { Id = "P200", Name = "Claim Handling", Version = 1 };
        config.TAJobType = TAJobType.Case;
        config.LoginConfiguration.UserName = "BOB";
        storage.Save(config);
        storage.ApplyData();

        var read = new ScriptDataStorage(new ReleaseSetupData(new BatchClassFile(BatchClassPath), "Invoice", "TA Export")).Load();
        Assert.Equal("P200", read.Process.Id);
        Assert.Equal("Claim Handling", read.Process.Name);
        Assert.Equal(TAJobType.Case, read.TAJobType);
        Assert.Equal("BOB", read.LoginConfiguration.UserName);
        Assert.Equal(new Uri(Url), read.LoginConfiguration.ServerUrl);
        Assert.Equal("T100", read.TADocumentType);

        // A fractional process version reads back alike where the decimal separator is a comma.
        config.Process.Version = 1.5;
        storage.Save(config);
        storage.ApplyData();
        var culture = CultureInfo.CurrentCulture;
        CultureInfo.CurrentCulture = new CultureInfo("de-DE");
        try
        {
            Assert.Equal(1.5, new ScriptDataStorage(new ReleaseSetupData(new BatchClassFile(BatchClassPath), "Invoice", "TA Export")).Load().Process.Version);
        }
        finally
        {
            CultureInfo.CurrentCulture = culture;
        }
    }

    [Fact]
    public void SetupFieldEvents_ReachAFieldInsideAText()
    {
        // The vendor is mapped as a text with an index field; renaming and then deleting the field reach that link.
        var file = XElement.Load(BatchClassPath);
        var vendor = file.Descendants("Link").Single(l => (string)l.Attribute("Destination") == "V102");
        vendor.SetAttributeValue("Source", "VEN6:{@Vendor}");
        vendor.SetAttributeValue("SourceType", "1");
        file.Save(BatchClassPath);
        var script = new SetupScript { SetupData = new ReleaseSetupData(new BatchClassFile(BatchClassPath), "Invoice", "TA Export") };
        script.OpenScript();
        Action(script, KfxActionValue.KFX_REL_START);
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, Action(script, KfxActionValue.KFX_REL_INDEXFIELD_RENAME, "Vendor", "Supplier"));
        Action(script, KfxActionValue.KFX_REL_END);
        script.CloseScript();
        Assert.Equal("VEN6:{@Supplier}", (string)Setup.Elements("Link").Single(l => (string)l.Attribute("Destination") == "V102").Attribute("Source"));

        var setupData = new ReleaseSetupData(new BatchClassFile(BatchClassPath), "Invoice", "TA Export");
        script = new SetupScript { SetupData = setupData };
        script.OpenScript();
        Action(script, KfxActionValue.KFX_REL_START);
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, Action(script, KfxActionValue.KFX_REL_INDEXFIELD_DELETE, "Supplier"));
        var destinations = setupData.Links.Cast<ILink>().Select(l => l.Destination).ToList();
        Assert.DoesNotContain("V102", destinations);
        Assert.Contains("V101", destinations);
    }

    [Fact]
    public async Task Release_RenamesAFileNameWithADot_ThatTheFolderHoldsAlready()
    {
        // Both invoices get the file name "Inv.North"; the second is renamed.
        var images = Path.Combine(_dir, "Images");
        var file = XElement.Load(BatchClassPath);
        var setup = file.Descendants("ReleaseSetup").Single();
        setup.Elements("CustomProperty").Single(p => (string)p.Attribute("Name") == "ExportImagesToFolder").SetAttributeValue("Value", "True");
        setup.Add(new XElement("CustomProperty", new XAttribute("Name", "FileNamingType"), new XAttribute("Value", "2")),
            new XElement("CustomProperty", new XAttribute("Name", "DuplicateNameHandling"), new XAttribute("Value", "1")),
            new XElement("Link", new XAttribute("Source", images), new XAttribute("SourceType", "1"), new XAttribute("Destination", "Folder Storage#0")),
            new XElement("Link", new XAttribute("Source", "Inv.{$Region}"), new XAttribute("SourceType", "1"), new XAttribute("Destination", "IMG FileName Storage#0")));
        file.Save(BatchClassPath);
        var hosts = Program.Start(Url, Path.Combine(_dir, "Store"));
        try
        {
            var release = Task.Run(() => Release(new BatchClassFile(BatchClassPath)));
            Assert.Same(release, await Task.WhenAny(release, Task.Delay(TimeSpan.FromSeconds(30))));
            Assert.All(await release, r => Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, r));
        }
        finally
        {
            foreach (var host in hosts) host.Close();
        }
        Assert.Equal(new[] { "Inv.TIF", "Inv_V1.TIF" }, FilesUnder(images));
    }
}
