namespace Galtarix.Connector.TotalAgility.Configuration
{
    public enum OutputDataType
    {
        /// <summary>
        /// Zero, so default(OutputDataType) is PDF.
        /// </summary>
        PDF = 0,
        Image,
        XmlFile
    }

    public enum TAJobType
    {
        /// <summary>
        /// Zero, so default(TAJobType) is Process.
        /// </summary>
        Process = 0,
        Case,
        CaseFragment,
        BusinessAdmin
    }

    public enum DuplicateNameHandling
    {
        Replace,
        Rename,
        Error
    }

    public enum FileNamingType
    {
        Standard,
        Decimal,
        Custom
    }

    /// <summary>
    /// Variable type codes of the TA process variables that the setup dialog treats apart.
    /// </summary>
    public enum ETAVariableType
    {
        ComplexList = 8204,
        ComplexGrid = 8205,
        Group = 8206,
        TADocument = 32760,
        StructuredTADocument = 32758
    }
}
