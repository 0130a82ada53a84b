namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    using Galtarix.Connector.TotalAgility.Runtime;

    public class TAVariable : TAIdentity
    {
        public TAVariable(string name, string id, short type) : base()
        {
            Name = name;
            VariableType = type;
            Id = id;
        }

        /// <summary>
        /// Holds the type code that ValueParser uses to choose a parser.
        /// </summary>
        public short VariableType { get; private set; }
        public object Value { get; set; }

        /// <summary>
        /// Type codes of the variables that a job's document or folder initializes.
        /// </summary>
        public enum Variable
        {
            TAFolderInit = ValueParser.FolderType,
            TADocumentInit = ValueParser.DocumentType
        }
    }
}
