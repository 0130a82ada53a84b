using System;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.ProcessService;
using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
using System.Xml.Serialization;

namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    public static class TAProcessExtension
    {
        /// <summary>
        /// Initializes process from <code>ProcessIdentity</code>.
        /// </summary>
        /// <param name="process">Process to initialize</param>
        /// <param name="processIdentity">Identity container with settings</param>
        public static void FromProcessIdentity(this TAProcess process, ProcessIdentity processIdentity)
        {
            // The identity's Version is not carried over. The process always gets version 0.0
            // here, and ToProcessIdentity later sends that value.
            process.Init(processIdentity.Id, processIdentity.Name, 0.0d);
        }

        /// <summary>
        /// Initializes process from a configuration data.
        /// </summary>
        /// <param name="process">Process to initialize</param>
        /// <param name="configData">Configuration data with a process identity.</param>
        public static void FromConfiguration(this TAProcess process, ConfigurationData configData)
        {
            // configData.Process must not be null. Version is set to 0.0, as in
            // FromProcessIdentity.
            process.Init(configData.Process.Id, configData.Process.Name, 0.0d);
        }

        public static ProcessIdentity ToProcessIdentity(this TAProcess process)
        {
            return new ProcessIdentity
            {
                Id = process.Id,
                Name = process.Name,
                Version = process.Version
            };
        }
    }
}
