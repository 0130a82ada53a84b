// Stand-in for the remote TotalAgility SDK services: hosts the operations that the connector calls on this machine.
using System;
using System.Configuration;
using System.ServiceModel;
using System.Threading;


namespace Galtarix.TotalAgility.SdkServices
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            // The base address and the store folder come from the settings; the command line may name others.
            var baseAddress = args.Length > 0 ? args[0] : ConfigurationManager.AppSettings["BaseAddress"];
            var storeFolder = args.Length > 1 ? args[1] : ConfigurationManager.AppSettings["StoreFolder"];
            var hosts = Start(baseAddress, storeFolder);
            Console.WriteLine("Services at {0}, store {1}", baseAddress, storeFolder);
            var stop = new ManualResetEvent(false);
            Console.CancelKeyPress += (s, e) => { e.Cancel = true; stop.Set(); };
            stop.WaitOne();
            foreach (var host in hosts) host.Close();
            return 0;
        }

        /// <summary>Opens the store and the six services under the base address.</summary>
        public static ServiceHost[] Start(string baseAddress, string storeFolder)
        {
            if (!baseAddress.EndsWith("/")) baseAddress += "/";
            Store.Open(storeFolder);
            return new[]
            {
                Open(typeof(UserService), typeof(IUserService), baseAddress + "UserService.svc"),
                Open(typeof(CategoryService), typeof(ICategoryService), baseAddress + "CategoryService.svc"),
                Open(typeof(ProcessService), typeof(IProcessService), baseAddress + "ProcessService.svc"),
                Open(typeof(CaptureConfigurationService), typeof(ICaptureConfigurationService), baseAddress + "CaptureConfigurationService.svc"),
                Open(typeof(CaptureDocumentService), typeof(ICaptureDocumentService), baseAddress + "CaptureDocumentService.svc"),
                Open(typeof(JobService), typeof(IJobService), baseAddress + "JobService.svc"),
            };
        }

        private static ServiceHost Open(Type service, Type contract, string address)
        {
            var host = new ServiceHost(service);
            var binding = new BasicHttpBinding(BasicHttpSecurityMode.None) { MaxReceivedMessageSize = int.MaxValue };
            binding.ReaderQuotas.MaxArrayLength = int.MaxValue;
            host.AddServiceEndpoint(contract, binding, new Uri(address));
            host.Open();
            return host;
        }
    }
}
