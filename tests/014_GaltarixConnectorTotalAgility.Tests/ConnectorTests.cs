using System;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Xml.Linq;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.Runtime;
using Galtarix.ReleaseLib;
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
    public void Release_CreatesAJobWithTheFieldValuesAndADocumentWithItsPage()
    {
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
        Assert.Equal("page 2", File.ReadAllText(Path.Combine(_dir, "Store", "Documents", (string)document.Attribute("File"))));
        Assert.Equal(2, jobs.Count);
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
    }
}
