/*
 * Exposes the document-release side of the connector to COM, running each entry point's work as a
 * lambda passed to PerformOperation under an operation name. OpenScript points the logger at the
 * host through DocumentData. ReleaseDoc logs every export value, then builds a fresh data storage
 * and service connector, hands them with DocumentData to a DocumentExporter, and returns the
 * exporter's result. The Create methods are virtual, so a subclass can swap in its own storage,
 * connector or exporter.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.Connector.TotalAgility.ServiceClient;
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
   // release script adapter for OpenScript, CloseScript, and ReleaseDoc methods
   [ComVisible(true)]
   [ProgId("Galtarix.Connector.TotalAgility")]
   [Guid("339806F6-09A5-4677-9D0A-12B879D64199")]
   [ClassInterface(ClassInterfaceType.None)]
   public class ReleaseScript : KfxScript<ReleaseScript>, IKfxReleaseScript
   {
      /// <summary>
      /// ReleaseDoc needs this set, because GetValues reads its Values without a null check;
      /// OpenScript merely skips logger setup when it is null.
      /// </summary>
      public IReleaseData DocumentData { get; set; }

      public KfxReturnValue OpenScript()
      {
         return PerformOperation("Runtime.OpenScript", () =>
         {
            InitalizeCaptureLogger();
            return KfxReturnValue.Success;
         });
      }

      public KfxReturnValue CloseScript()
      {
         return PerformOperation("Runtime.CloseScript", () =>
         {
            return KfxReturnValue.Success;
         });
      }

      public KfxReturnValue ReleaseDoc()
      {
         return PerformOperation("Runtime.ReleaseDoc", () =>
         {
            // Values are logged before any storage or connector exists, so they appear in the log
            // even if building those fails.
            DumpExportValues();

            // Both objects are disposed whether ReleaseData returns or throws, the connector first
            // and then the storage.
            using (ScriptDataStorage storage = CreateDataStorage())
            using (ServiceClient.TAConnector connector = CreateServiceConnector())
            {
               DocumentExporter exporter = CreateDocumentExporter(storage, DocumentData, connector);
               return exporter.ReleaseData();
            }
         });
      }

      protected virtual ScriptDataStorage CreateDataStorage()
      {
         return new ScriptDataStorage(DocumentData);
      }

      protected virtual ServiceClient.TAConnector CreateServiceConnector()
      {
         // The connector is assembled from six separate service clients, each created anew per
         // released document.
         return new ServiceClient.TAConnector(
            new TAUserService(),
            new TAProcessService(),
            new TACategoryService(),
            new TACaptureConfigurationService(),
            new TACaptureDocumentService(),
            new TAJobService());
      }

      protected virtual DocumentExporter CreateDocumentExporter(IScriptDataStorage dataStorage, IReleaseData documentData, ITAConnector connector)
      {
         return new DocumentExporter(dataStorage, documentData, connector);
      }

      /// <summary>
      /// Iterates lazily, so DocumentData.Values is not read until the caller starts enumerating.
      /// </summary>
      IEnumerable<IValue> GetValues()
      {
         var values = DocumentData.Values;

         foreach (IValue value in values)
         {
            yield return value;
         }
      }

      void InitalizeCaptureLogger()
      {
         if (DocumentData != null)
         {
            // Installs a KCLogger built from the host data as the capture logger, then records the
            // product title and this assembly's version.
            Logger.SetCaptureLogger(new KCLogger(DocumentData));
            Logger.LogInfo("{0} version {1}", Resources.MessageBoxTitle, Assembly.GetExecutingAssembly().GetName().Version);
         }
      }

      void DumpExportValues()
      {
         using (var scope = Logger.StartNewActivity("Dump Export Values"))
         {
            foreach (var value in GetValues())
            {
               Logger.LogInfo("{0} -> {1} = {2}", value.SourceName, value.Destination, value.Value);
            }
         }
      }
   }
}
