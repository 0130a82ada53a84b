namespace Galtarix.Connector.TotalAgility.ServiceClient
{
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
    }
}
