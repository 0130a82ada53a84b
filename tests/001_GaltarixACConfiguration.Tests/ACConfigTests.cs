using System;
using System.IO;
using System.Threading;
using Galtarix.ACConfiguration;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Error;
using Xunit;

/// <summary>ACConfig keeps the file's contents in statics, so all of its tests stay in this class.</summary>
public class ACConfigTests
{
    static string NewServer(string strXml)
    {
        string strServer = Path.Combine(Path.GetTempPath(), "acconfig-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(Path.Combine(strServer, "Config"));
        if (strXml != null)
            File.WriteAllText(Path.Combine(strServer, "Config", "ACConfig.xml"), strXml);
        return strServer;
    }

    [Fact]
    public void ReadWriteAndIsChanged_OnTheServersConfigFile()
    {
        string strServer = NewServer("<ACConfig><ACIServer RemoteSite=\"0\"/></ACConfig>");
        IACConfig oConfig = new ACConfig();
        // Without a path it is the installation's server folder (registry ServerPath).
        object oOldServerPath = AscentInfo.GetRegistrySetting("ServerPath", null, false);
        AscentInfo.SetRegistrySetting("ServerPath", strServer, false);
        try
        {
            oConfig.Initialize("", "");
        }
        finally
        {
            if (oOldServerPath != null) AscentInfo.SetRegistrySetting("ServerPath", oOldServerPath, false);
            else using (var k = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM, true)) k?.DeleteValue("ServerPath", false);
        }
        Assert.Contains("<ACIServer RemoteSite=\"0\" />", oConfig.Read());
        Assert.False(oConfig.IsChanged());

        oConfig.Write("<ACConfig><ACIServer RemoteSite=\"1\"/></ACConfig>");
        File.SetLastWriteTime(Path.Combine(strServer, "Config", "ACConfig.xml"), DateTime.Now.AddMinutes(1));
        Assert.True(oConfig.IsChanged());
        Assert.Contains("RemoteSite=\"1\"", oConfig.PreWrite());
        Assert.False(oConfig.IsChanged());
        Assert.Equal(oConfig.FileDateTime(), oConfig.ContentsDateTime());
        Directory.Delete(strServer, true);
    }

    [Fact]
    public void UninitializedOrMissingFile_Throws()
    {
        Assert.Throws<Exception>(() => new ACConfig().Read());
        ACConfig oConfig = new ACConfig();
        string strServer = NewServer(null);
        oConfig.Initialize(strServer, "");
        Assert.Throws<KfxException>(() => oConfig.Write("<ACConfig/>"));
        Directory.Delete(strServer, true);
    }

    [Fact]
    public void MalformedWrite_Throws_KeepsTheFile_AndTheNextWriteWorks()
    {
        string strServer = NewServer("<ACConfig><ACIServer RemoteSite=\"0\"/></ACConfig>");
        string strFile = Path.Combine(strServer, "Config", "ACConfig.xml");
        ACConfig oConfig = new ACConfig();
        oConfig.Initialize(strServer, "");
        Assert.Throws<KfxException>(() => oConfig.Write("<ACConfig><ACIServer>"));
        Assert.Contains("RemoteSite=\"0\"", File.ReadAllText(strFile));
        oConfig.Write("<ACConfig><ACIServer RemoteSite=\"1\"/></ACConfig>");
        Assert.Contains("RemoteSite=\"1\"", File.ReadAllText(strFile));
        Directory.Delete(strServer, true);
    }
}

public class ACConfigUtilTests
{
    [Fact]
    public void Encrypt_ThenDecrypt_GivesTheSource()
    {
        IACConfigUtil oUtil = new ACConfigUtil();
        string strCipher = oUtil.ACUtil(1, "PLACEHOLDER_INIT", "pa55 wörd");
        Assert.InRange(strCipher[0], 'a', 'o');
        Assert.NotEqual("pa55 wörd", strCipher.Substring(1));
        Assert.Equal("pa55 wörd", new ACConfigUtil().ACUtilExtended(0, "PLACEHOLDER_INIT", strCipher));
    }

    [Fact]
    public void WrongInitToken_EmptySource_OrUnknownScheme_GiveEmpty()
    {
        ACConfigUtil oUtil = new ACConfigUtil();
        string strCipher = oUtil.ACUtil(1, "PLACEHOLDER_INIT", "x");
        Assert.Equal("", oUtil.ACUtil(0, "other", strCipher));
        Assert.Equal("", oUtil.ACUtil(1, "PLACEHOLDER_INIT", ""));
        Assert.Equal("", oUtil.ACUtil(0, "PLACEHOLDER_INIT", "z" + strCipher.Substring(1)));
        Assert.Equal("", oUtil.ACUtil(2, "PLACEHOLDER_INIT", "x"));
    }
}
