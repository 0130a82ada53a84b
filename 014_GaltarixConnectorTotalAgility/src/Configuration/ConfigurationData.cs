/*
 * Holds the settings for exporting a document: login details, the process and its variables, image
 * and file-naming options, and the document category, type and job type. The constructor gives
 * only a few members non-null or enabled defaults, so ProcessVariables, ProcessClassificationGroup
 * and every string property except ExportConnectorName start out null.
 */
using System.Collections.Generic;
using Galtarix.Connector.TotalAgility.ServiceClient;

namespace Galtarix.Connector.TotalAgility.Configuration
{
   public class ConfigurationData
   {
      public ConfigurationData()
      {
         ExportConnectorName = string.Empty;
         Process = new TAIdentity();
         // Image export starts switched on, while every other bool property here starts false.
         ExportImagedEnabled = true;
         LoginConfiguration = new LoginConfigurationData();
         // Unlike Process, the category identity also gets its Id set to an empty string.
         TADocumentCategory = new TAIdentity { Id = string.Empty };
      }

      public string ExportConnectorName { get; set; }

      public LoginConfigurationData LoginConfiguration { get; set; }

      public TAIdentity Process { get; set; }

      public IList<TAVariable> ProcessVariables { get; set; }

      public bool ProcessAcceptDocument { get; set; }

      public TAIdentity ProcessClassificationGroup { get; set; }

      public bool ExportImagedEnabled { get; set; }

      public OutputDataType ExportDataType { get; set; }

      public long ImageFormatType { get; set; }

      public bool SkipFirstPage { get; set; }

      public bool ExportImagesToFolder { get; set; }

      public FileNamingType FileNamingType { get; set; }

      public bool LeadingZeros { get; set; }

      public string CustomFileName { get; set; }

      public DuplicateNameHandling DuplicateNameHandling { get; set; }

      public bool CreateTADocument { get; set; }

      public string TAClassificationGroup { get; set; }

      public string TAExtractionGroup { get; set; }

      public string TADocumentType { get; set; }

      public TAJobType TAJobType { get; set; }

      public TAIdentity TADocumentCategory { get; set; }
   }
}
