namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    /// <summary> 
    /// Descriptor of document[s] in batch.
    /// </summary> 
    public class TADocumentIdentity
    {
        /// <summary>
        /// Gets or sets the identifier of the folder the document belongs to.
        /// </summary>
        public string FolderId { get; set; }

        /// <summary>
        /// Gets or sets the unique identifier of the document.
        /// </summary>
        public string DocumentId { get; set; }
    }
}
