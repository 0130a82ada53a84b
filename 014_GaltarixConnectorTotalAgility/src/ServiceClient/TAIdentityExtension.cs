/*
 * Extension methods that turn a generic TAIdentity into the identity types used by the service
 * proxies, each copying a different subset of fields: document type and classification group take
 * Id, Name and Version; category and document group take Id and Name; field group and job take
 * only Id. The aliases fix which namespace's type each of the two names means. Each method
 * dereferences the identity, so a null one throws.
 */
using Galtarix.Connector.TotalAgility.CaptureConfigurationService;
using Galtarix.Connector.TotalAgility.JobService;
using Galtarix.Connector.TotalAgility.ProcessService;
using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
using DocumentTypeIdentity = Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity;

namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    public static class TAIdentityExtension
    {
        public static DocumentTypeIdentity ToDocumentTypeIdentity(this TAIdentity identity)
        {
            return new DocumentTypeIdentity { Id = identity.Id, Name = identity.Name, Version = identity.Version };
        }

        public static ClassificationGroupIdentity ToClassificationGroupIdentity(this TAIdentity identity)
        {
            return new ClassificationGroupIdentity { Id = identity.Id, Name = identity.Name, Version = identity.Version };
        }

        /// <summary>
        /// Name and Version are not copied, so the result carries only the Id.
        /// </summary>
        public static FieldGroupIdentity ToFieldGroupIdentity(this TAIdentity identity)
        {
            return new FieldGroupIdentity { Id = identity.Id };
        }

        public static CategoryIdentity ToCategoryIdentity(this TAIdentity identity)
        {
            return new CategoryIdentity { Id = identity.Id, Name = identity.Name };
        }

        /// <summary>
        /// Only the Id is carried over.
        /// </summary>
        public static JobIdentity ToJobIdentity(this TAIdentity identity)
        {
            return new JobIdentity {Id = identity.Id};
        }

        public static DocumentGroupIdentity ToDocumentGroupIdentity(this TAIdentity identity)
        {
            return new DocumentGroupIdentity {Id = identity.Id, Name = identity.Name};
        }
    }
}
