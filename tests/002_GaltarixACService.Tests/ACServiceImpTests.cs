using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Remoting;
using Galtarix.ACService;
using Microsoft.Win32;
using Xunit;

// Plug-ins the host loads from this assembly by the registry list: Top needs Mid and Bottom, Mid needs Bottom.
public class BottomService : IAscentCaptureService
{
    public static List<string> Calls = new List<string>();
    public virtual string Name => "Bottom";
    public void Init(IServiceUtil oServiceUtil) { Calls.Add("Init " + Name); }
    public void Start() { Calls.Add("Start " + Name); }
    public void Stop() { Calls.Add("Stop " + Name); }
    public virtual string Protocol => "tcp";
    public virtual string[] Dependencies => null;
    public string DisplayName => Name;
    public long HelpID => 0;
    public virtual string Key => @"C\Bottom";
    public bool RequiredLogonUser => false;
    public RequiredResource[] RequiredResources => null;
    public string[] ValidateErrorResources() => new[] { Name + " error" };
    public virtual string[] ValidateWarningResources() => null;
}

public class MidService : BottomService
{
    public override string Name => "Mid";
    public override string Protocol => null;
    public override string[] Dependencies => new[] { @"c\bottom" };
    public override string Key => @"B\Mid";
}

public class TopService : BottomService
{
    public override string Name => "Top";
    public override string Protocol => "http";
    public override string[] Dependencies => new[] { @"B\Mid", @"C\Bottom" };
    public override string Key => @"A\Top";
    public override string[] ValidateWarningResources() => new[] { "Top warning" };
}

public class ServiceLog : IServiceUtil
{
    public List<string> Entries = new List<string>();
    public void WriteCaptureLogEntry(string strSource, int nLine, int nPkg, int nErr1, int nErr2, int nErr3, string strMsg1, string strMsg2, string strMsg3) { Entries.Add(strMsg1); }
    public void WriteEventLogEntryError(string strMessage) { Entries.Add(strMessage); }
    public void WriteEventLogEntryInfo(string strMessage) { Entries.Add(strMessage); }
    public void WriteEventLogEntryWarning(string strMessage) { Entries.Add(strMessage); }
}

// Runs the host in its own application domain: a process registers the "ACService" URI only once.
public class HostRun : MarshalByRefObject
{
    public static T In<T>(Func<HostRun, T> work)
    {
        var domain = AppDomain.CreateDomain("host", null, AppDomain.CurrentDomain.SetupInformation);
        try { return work((HostRun)domain.CreateInstanceAndUnwrap(typeof(HostRun).Assembly.FullName, typeof(HostRun).FullName)); }
        finally { AppDomain.Unload(domain); }
    }

    ACServiceImp m_oHost;
    ServiceLog m_oLog = new ServiceLog();

    public string[] Start()
    {
        BottomService.Calls.Clear();
        m_oHost = new ACServiceImp(m_oLog);
        m_oHost.Start();
        return BottomService.Calls.ToArray();
    }

    public string[] Stop()
    {
        BottomService.Calls.Clear();
        m_oHost.Stop();
        return BottomService.Calls.ToArray();
    }

    public string[] Log => m_oLog.Entries.ToArray();
}

// All tests that write the service list stay in this class.
public class ACServiceImpTests : IDisposable
{
    const string ListKey = @"Software\Galtarix Image Products\Ascent Capture Service";

    static int FreePort()
    {
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        return port;
    }

    static RegistryKey NewList()
    {
        Registry.LocalMachine.DeleteSubKeyTree(ListKey, false);
        var key = Registry.LocalMachine.CreateSubKey(ListKey);
        string assembly = System.IO.Path.GetFileName(typeof(BottomService).Assembly.Location);
        AddService(key, @"A\Top", "TopService", assembly, 1);
        AddService(key, @"B\Mid", "MidService", assembly, 1);
        AddService(key, @"C\Bottom", "BottomService", assembly, 1);
        AddService(key, @"D\Missing", "NoSuchService", assembly, 1);
        AddService(key, @"E\Off", "BottomService", assembly, 0);
        return key;
    }

    static void AddService(RegistryKey key, string name, string cls, string assembly, int enabled)
    {
        using (var sub = key.CreateSubKey(name))
        {
            sub.SetValue("Class", cls);
            sub.SetValue("Assembly Name", assembly);
            sub.SetValue("Enabled", enabled);
        }
    }

    public void Dispose() => Registry.LocalMachine.DeleteSubKeyTree(ListKey, false);

    [Fact]
    public void StartsListedServicesInDependencyOrder_ServesTheirValidation_StopsInReverse()
    {
        int httpPort = FreePort();
        using (var key = NewList())
        {
            key.SetValue("HttpPort", httpPort);
            key.SetValue("TcpPort", FreePort());
        }
        HostRun.In(host =>
        {
            Assert.Equal(new[] { "Init Bottom", "Start Bottom", "Init Mid", "Start Mid", "Init Top", "Start Top" }, host.Start());
            Assert.Contains(host.Log, e => e.Contains("Cannot find class NoSuchService"));

            var validate = (IValidate)RemotingServices.Connect(typeof(IValidate), "http://localhost:" + httpPort + "/ACService");
            Assert.Equal(new[] { "Bottom error", "Mid error", "Top error" }, validate.ValidateErrors());
            Assert.Equal(new[] { "Top warning" }, validate.ValidateWarnings());

            Assert.Equal(new[] { "Stop Top", "Stop Mid", "Stop Bottom" }, host.Stop());
            return 0;
        });
    }

    [Fact]
    public void DelayLoadLoadsNothing()
    {
        using (var key = NewList())
            key.SetValue("DelayLoad", 1);
        Assert.Empty(HostRun.In(host => host.Start()));
    }
}
