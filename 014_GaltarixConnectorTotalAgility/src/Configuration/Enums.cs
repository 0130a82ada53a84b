namespace Galtarix.Connector.TotalAgility.Configuration
{
    public enum OutputDataType
    {
        /// <summary>
        /// Zero, so default(OutputDataType) is PDF.
        /// </summary>
        PDF = 0,
        Image
    }

    public enum TAJobType
    {
        /// <summary>
        /// Zero, so default(TAJobType) is Process.
        /// </summary>
        Process = 0,
        Case,
        CaseFragment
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
}
