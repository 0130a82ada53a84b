/*
 * Exposes the connector's setup side to COM. OpenScript sets up the logger from SetupData and
 * creates the shared state the other calls depend on: a data storage over SetupData, an action
 * handler over that storage, and a service connector. ActionEvent passes each host action to the
 * handler; when that succeeds and the handler asks for UI, it shows a configuration dialog built
 * from the same storage and connector. OpenScript must therefore run before ActionEvent or RunUI.
 * The storage and connector are released only in Dispose, not in CloseScript.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.Connector.TotalAgility.ServiceClient;
using Galtarix.Connector.TotalAgility.UI;
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
   // release setup script adapter for CloseScript, OpenScript and ActionEvent methods
   [ComVisible(true)]
   [ProgId("Galtarix.Connector.TotalAgility.Setup")]
   [Guid("5A554B61-BB4A-4613-9FB0-9A25B49A4139")]
   [ClassInterface(ClassInterfaceType.None)]
   public class SetupScript : KfxScript<SetupScript>, IKfxReleaseSetupScript, IDisposable
   {
      /// <summary>
      /// These three stay null until OpenScript runs, and ActionEvent and CreateConfigDialog use
      /// them without checking.
      /// </summary>
      SetupActionHandler _actionEventHandler;
      ScriptDataStorage _dataStorage;
      ServiceClient.TAConnector _serverConnector;

      #region IKfxReleaseSetupScript Members

      public IReleaseSetupData SetupData { get; set; }

      #endregion

      protected ScriptDataStorage DataStorage
      {
         get { return _dataStorage; }
      }

      protected ServiceClient.TAConnector ServerConnector
      {
         get { return _serverConnector; }
      }

      public KfxReturnValue OpenScript()
      {
         return PerformOperation("Setup.OpenScript", () =>
         {
            InitalizeCaptureLogger();
            // Storage is created first because the action handler is built on top of it.
            _dataStorage = CreateDataStorage();
            _actionEventHandler = CreateActionHandler(_dataStorage);
            _serverConnector = CreateServiceConnector();
            return KfxReturnValue.Success;
         });
      }

      public KfxReturnValue CloseScript()
      {
         return PerformOperation("Setup.CloseScript", () =>
         {
            return KfxReturnValue.Success;
         });
      }

      [SuppressMessage("Microsoft.Design", "CA1045:DoNotPassTypesByReference", Justification = "KfxReleaseSetupScript COM interface", MessageId = "0#")]
      public KfxReturnValue ActionEvent(ref KfxActionValue actionId, ref string data1, ref string data2)
      {
         // Ref parameters cannot be captured in a lambda, so they are copied into locals; any
         // change made inside is never written back to the host.
         KfxActionValue action = actionId;
         string param1 = data1;
         string param2 = data2;

         return PerformOperation("Setup.ActionEvent", () =>
         {
            Logger.LogInfo("Action: {0}, Param1: {1}, Param2: {2}", action, param1, param2);

            KfxReturnValue retVal = _actionEventHandler.Execute(action, param1, param2);
            // RunUIRequired is consulted only after a successful Execute, so a failure result goes
            // back to the host unchanged and no dialog opens.
            if (retVal == KfxReturnValue.Success && _actionEventHandler.RunUIRequired)
            {
               // The host then receives RunUI's result rather than the one from Execute.
               retVal = RunUI();
            }
            return retVal;
         });
      }

      public KfxReturnValue RunUI()
      {
         return PerformOperation("Setup.RunUI", () =>
         {
            Application.EnableVisualStyles();
            // Under Mono a service call made on the dialog's thread can wait for its reply for good
            // when the WinForms synchronization context flows into the call's completion, so the
            // dialog runs without one.
            WindowsFormsSynchronizationContext.AutoInstall = false;
            ConfigDialog configDlg = CreateConfigDialog();
            // This blocks until the dialog closes, and Success is returned however it was closed.
            ShowConfigurationDialog(configDlg);
            return KfxReturnValue.Success;
         });
      }

      public void Dispose()
      {
         Dispose(true);
         GC.SuppressFinalize(this);
      }

      /// <summary>
      /// Only the storage and connector are released; either may still be null if OpenScript never
      /// ran or stopped partway. A false argument releases nothing.
      /// </summary>
      protected virtual void Dispose(bool disposing)
      {
         if (disposing)
         {
            if (_dataStorage != null)
            {
               _dataStorage.Dispose();
            }
            if (_serverConnector != null)
            {
               _serverConnector.Dispose();
            }
         }
      }

      /// <summary>
      /// The dialog shares this script's storage and connector instead of creating its own.
      /// </summary>
      protected virtual ConfigDialog CreateConfigDialog()
      {
         return new ConfigDialog(_dataStorage, _serverConnector);
      }

      protected virtual ScriptDataStorage CreateDataStorage()
      {
         return new ScriptDataStorage(SetupData);
      }

      protected virtual SetupActionHandler CreateActionHandler(ScriptDataStorage storage)
      {
         return new SetupActionHandler(storage);
      }

      /// <summary>
      /// Uses the same six service clients as the release script.
      /// </summary>
      protected virtual ServiceClient.TAConnector CreateServiceConnector()
      {
         return new ServiceClient.TAConnector(
            new TAUserService(),
            new TAProcessService(),
            new TACategoryService(),
            new TACaptureConfigurationService(),
            new TACaptureDocumentService(),
            new TAJobService());
      }

      protected virtual void ShowConfigurationDialog(ConfigDialog configDlg)
      {
         // The dialog's result is discarded.
         configDlg.ShowDialog();
      }

      void InitalizeCaptureLogger()
      {
         if (SetupData != null)
         {
            Logger.SetCaptureLogger(new KCLogger(SetupData));
            Logger.LogInfo("{0} version {1}", Resources.MessageBoxTitle, Assembly.GetExecutingAssembly().GetName().Version);
         }
      }
   }
}
