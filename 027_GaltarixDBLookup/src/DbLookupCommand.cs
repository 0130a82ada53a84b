namespace Galtarix.DBLookup
{
    /// <summary>
    /// A prepared look-up made by DbLookup.GetTableCommand or GetCustomCommand. DataType is the .NET
    /// type name of the value it matches, such as "System.String".
    /// </summary>
    public abstract class DbLookupCommand
    {
        protected internal DbLookupCommand(string strDataType)
        {
            DataType = strDataType;
        }

        public string DataType { get; }
    }
}
