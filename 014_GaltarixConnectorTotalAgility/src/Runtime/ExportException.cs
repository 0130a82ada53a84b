/*
 * Exception for export failures that writes a warning to the connector assembly's trace source
 * whenever it is constructed with a message. The logger is static and shared by all instances; the
 * parameterless and serialization constructors log nothing.
 */
using System;
using System.Runtime.Serialization;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Galtarix.Connector.TotalAgility.ServiceClient;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    [Serializable]
    public class ExportException : Exception
    {
        private static readonly Logger Logger = Logger.GetAssemblyLogger<TAConnector>();

        public ExportException()
        {
        }

        public ExportException(string message) : base(message)
        {
            Logger.LogWarning("ExportException: {0}", message);
        }

        public ExportException(string message, Exception innerException) : base(message, innerException)
        {
            // innerException must be non-null, since its Message is read for the warning.
            Logger.LogWarning("ExportException: {0}. Inner message: {1}", message, innerException.Message);
        }

        protected ExportException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
    }
}
