// Stand-in for the DFS SDK's client runtime (Emc.Documentum.FS.Runtime.*): service context, service factory and the content-transfer add-ons.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.Text;
using Emc.Documentum.FS.DataModel.Core.Context;
using Emc.Documentum.FS.DataModel.Core.Profiles;
using Emc.Documentum.FS.Services.Core;

namespace Emc.Documentum.FS.Runtime.Context
{
    public interface IServiceContext
    {
        void AddIdentity(Identity identity);
        void SetProfile(Profile profile);
        List<Identity> Identities { get; }
        List<Profile> Profiles { get; }
    }

    public class ContextFactory
    {
        public static ContextFactory Instance { get; } = new ContextFactory();
        public IServiceContext NewContext() => new ServiceContext();

        private class ServiceContext : IServiceContext
        {
            public List<Identity> Identities { get; } = new List<Identity>();
            public List<Profile> Profiles { get; } = new List<Profile>();
            public void AddIdentity(Identity identity) => Identities.Add(identity);
            public void SetProfile(Profile profile)
            {
                Profiles.RemoveAll(p => p.GetType() == profile.GetType());
                Profiles.Add(profile);
            }
        }
    }
}

namespace Emc.Documentum.FS.Runtime.Ucf
{
    /// <summary>
    /// The UCF content-transfer client: no UCF agent runs here, so opening a connection fails.
    /// </summary>
    public class UcfConnection
    {
        public UcfConnection(Uri serviceUri) { throw new NotSupportedException("No UCF client is installed on this machine: " + serviceUri); }
        public string GetUcfId() => null;
        public string GetJsessionId() => null;
        public string GetDeploymentId() => null;
        public IEnumerable<System.Net.Cookie> GetCookies() => null;
    }
}

namespace Emc.Documentum.FS.Runtime
{
    /// <summary>
    /// Creates the services of a module ("core", "bpm") at a service URL. The services run against the local repository store; the
    /// endpoint behaviours the caller hands in are applied to the endpoint as a client channel factory would.
    /// </summary>
    public class ServiceFactory
    {
        public static ServiceFactory Instance { get; } = new ServiceFactory();

        public T GetRemoteService<T>(Context.IServiceContext context, string module, string serviceUrl, List<IEndpointBehavior> behaviors) where T : class
        {
            if (!Uri.TryCreate(serviceUrl, UriKind.Absolute, out Uri uri) || (uri.Scheme != Uri.UriSchemeHttp && uri.Scheme != Uri.UriSchemeHttps))
                throw new EndpointNotFoundException("There was no endpoint listening at " + serviceUrl);
            var parameters = new BindingParameterCollection();
            var endpoint = new ServiceEndpoint(new ContractDescription(typeof(T).Name), new BasicHttpBinding(), new EndpointAddress(serviceUrl + "/" + module + "/" + typeof(T).Name.Substring(1)));
            foreach (IEndpointBehavior behavior in behaviors ?? new List<IEndpointBehavior>())
                behavior.AddBindingParameters(endpoint, parameters);
            var encoder = parameters.Find<DocumentumMtomMessageEncoder>();
            object service;
            if (typeof(T) == typeof(IRepositoryInquiryService)) service = new Services.RepositoryInquiryService();
            else service = new Services.RepositoryService(context, module, encoder);
            return service as T ?? throw new EndpointNotFoundException("The module '" + module + "' has no service " + typeof(T).Name);
        }
    }

    /// <summary>
    /// The content-transfer behaviour for large messages: registers the encoder that carries files named in binary content.
    /// </summary>
    public class WcfBindingBehavior : IEndpointBehavior
    {
        public WcfBindingBehavior(int openTimeoutMinutes, int receiveTimeoutMinutes, int closeTimeoutMinutes, int sendTimeoutSeconds, int sendTimeoutMinutes, int maxMessageSizeMb, bool isUcf)
        {
            IsUcf = isUcf;
        }

        public bool IsUcf { get; }
        public void AddBindingParameters(ServiceEndpoint endpoint, BindingParameterCollection bindingParameters) => bindingParameters.Add(new DocumentumMtomMessageEncoder());
        public void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime) { }
        public void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher) { }
        public void Validate(ServiceEndpoint endpoint) { }
    }

    /// <summary>
    /// The message encoder that puts a file's bytes on the wire in place of the marker FileSig + path + FileSig in binary content.
    /// </summary>
    public class DocumentumMtomMessageEncoder
    {
        public const string FileSig = "#DFS-FILE#";

        public byte[] Encode(byte[] content)
        {
            string text = Encoding.UTF8.GetString(content ?? new byte[0]);
            int start = text.IndexOf(FileSig, StringComparison.Ordinal);
            if (start < 0) return content;
            int end = text.IndexOf(FileSig, start + FileSig.Length, StringComparison.Ordinal);
            if (end < 0) return content;
            return File.ReadAllBytes(text.Substring(start + FileSig.Length, end - start - FileSig.Length));
        }
    }
}
