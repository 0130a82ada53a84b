/*
 * Dispatches the setup callbacks of the release setup to per-action handlers through a dictionary
 * keyed by action id, and collects whether the setup UI must run. Field delete and rename
 * callbacks are forwarded to the injected script data storage, and the import callback forces the
 * UI. The private `_runUI` flag is reset by the start action and changed by the import and
 * field-delete actions. Only the end action copies it into `RunUIRequired` and then calls
 * `ApplyData` on the storage, so callers should read the property after the end action has been
 * executed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Galtarix.Connector.TotalAgility.Configuration;
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
	/// <summary>
	/// Handling help callback from the padaptor setup.
	/// </summary>
	public class SetupActionHandler
	{
		private readonly IScriptDataStorage _dataStorage;
		/// <summary>
		/// Working value of the UI decision within one start-to-end sequence. It is kept apart from
		/// `RunUIRequired`, so the public value changes only when the end action arrives.
		/// </summary>
		private bool _runUI;

		/// <summary>
		/// Maps each supported action id to its handler. `Dictionary.Add` throws on a duplicate
		/// key, so each action id can be registered only once here.
		/// </summary>
		private readonly Dictionary<KfxActionValue, Func<String, String, KfxReturnValue>> _messageDictionary = 
			new Dictionary<KfxActionValue, Func<string, string, KfxReturnValue>>();

		public SetupActionHandler(IScriptDataStorage dataStorage)
		{
			_dataStorage = dataStorage;

			_messageDictionary.Add(KfxActionValue.KFX_REL_PUBLISH_CHECK, OnPublishCheck);

			_messageDictionary.Add(KfxActionValue.KFX_REL_INDEXFIELD_DELETE, OnIndexFieldDelete);
			_messageDictionary.Add(KfxActionValue.KFX_REL_INDEXFIELD_RENAME, OnIndexFieldRename);
			_messageDictionary.Add(KfxActionValue.KFX_REL_INDEXFIELD_INSERT, OnUnhandledAction);

			_messageDictionary.Add(KfxActionValue.KFX_REL_BATCHFIELD_DELETE, OnBatchFieldDelete);
			_messageDictionary.Add(KfxActionValue.KFX_REL_BATCHFIELD_RENAME, OnBatchFieldRename);
			_messageDictionary.Add(KfxActionValue.KFX_REL_BATCHFIELD_INSERT, OnUnhandledAction);

			_messageDictionary.Add(KfxActionValue.KFX_REL_RELEASESETUP_DELETE, OnUnhandledAction);

			_messageDictionary.Add(KfxActionValue.KFX_REL_BATCHCLASS_RENAME, OnUnhandledAction);
			_messageDictionary.Add(KfxActionValue.KFX_REL_DOCCLASS_RENAME, OnUnhandledAction);

			_messageDictionary.Add(KfxActionValue.KFX_REL_IMPORT, OnImport);
			_messageDictionary.Add(KfxActionValue.KFX_REL_UPGRADE, OnUpgrade);

			_messageDictionary.Add(KfxActionValue.KFX_REL_START, OnReleaseStart);
			_messageDictionary.Add(KfxActionValue.KFX_REL_END, OnEnd);
		}

		/// <summary>
		/// Set only in `OnEnd`. Before the first end action it is false, and afterwards it keeps
		/// the previous sequence's value until the next end action.
		/// </summary>
		public bool RunUIRequired { get; protected set; }

		/// <summary>
		/// An action id missing from the map returns `KFX_REL_UNSUPPORTED` without calling
		/// anything. A mapped id returns whatever its handler returns, so `KFX_REL_UPGRADE` also
		/// yields unsupported even though it is registered.
		/// </summary>
		public virtual KfxReturnValue Execute(KfxActionValue actionId, String data1, String data2)
		{
			Func<string, string, KfxReturnValue> handler;
			var returnValue = KfxReturnValue.KFX_REL_UNSUPPORTED;

			if (_messageDictionary.TryGetValue(actionId, out handler))
			{
				returnValue = handler(data1, data2);
			}

			return returnValue;
		}
		#region Common Actions

		private KfxReturnValue OnPublishCheck(string data1, string data2)
		{
			return KfxReturnValue.KFX_REL_SUCCESS;
		}

		/// <summary>
		/// Acknowledges the insert, setup-delete and class-rename actions with success but does no
		/// work. This differs from an unregistered action, which gets unsupported.
		/// </summary>
		private KfxReturnValue OnUnhandledAction(string data1, string data2)
		{
			return KfxReturnValue.KFX_REL_SUCCESS;
		}

		private KfxReturnValue OnReleaseStart(string data1, string data2)
		{
			// Starts a new sequence with no UI requirement, so the flag from an earlier import or
			// delete does not carry over.
			_runUI = false;
			return KfxReturnValue.KFX_REL_SUCCESS;
		}

		private KfxReturnValue OnIndexFieldDelete(String data1, String data2)
		{
			// `data1` carries the field name; `data2` is ignored for deletes.
			return OnFieldDelete(data1, KfxLinkSourceType.KFX_REL_INDEXFIELD);
		}

		private KfxReturnValue OnIndexFieldRename(String data1, String data2)
		{
			// `data1` is the old name and `data2` the new name.
			return OnFieldRename(data1, data2, KfxLinkSourceType.KFX_REL_INDEXFIELD);
		}

		private KfxReturnValue OnBatchFieldDelete(String data1, String data2)
		{
			return OnFieldDelete(data1, KfxLinkSourceType.KFX_REL_BATCHFIELD);
		}

		private KfxReturnValue OnBatchFieldRename(String data1, String data2)
		{
			return OnFieldRename(data1, data2, KfxLinkSourceType.KFX_REL_BATCHFIELD);
		}

		private KfxReturnValue OnImport(String data1, String data2)
		{
			// An import always requires the setup UI, whatever the field callbacks find.
			_runUI = true;
			return KfxReturnValue.KFX_REL_SUCCESS;
		}

		private KfxReturnValue OnUpgrade(String data1, String data2)
		{
			return KfxReturnValue.KFX_REL_UNSUPPORTED;
		}

		private KfxReturnValue OnEnd(String data1, String data2)
		{
			// Publishes the accumulated decision before the storage applies its data.
			RunUIRequired = _runUI;
			_dataStorage.ApplyData();

			return KfxReturnValue.KFX_REL_SUCCESS;
		}

		private KfxReturnValue OnFieldDelete(string fieldName, KfxLinkSourceType fieldType)
		{
			_dataStorage.DeleteField(fieldName, fieldType);

			//We can only force UI run when import is performed.
			//This happens on release start(when release package is imported to the environment).
			//For the rest of the case(delete, rename) we have to check the availability of the data.
			//In case if we have deleted/renamed fields - we should enable the Setup UI.
			if (_dataStorage.DeletedFields.Any())
				_runUI = true;

			// Success is returned whether or not the field was found in storage; this method does
			// not inspect that.
			return KfxReturnValue.KFX_REL_SUCCESS;
		}

		private KfxReturnValue OnFieldRename(string oldFieldName, string newFieldName, KfxLinkSourceType fieldType)
		{
			// Unlike delete, a rename never sets `_runUI`.
			_dataStorage.RenameField(oldFieldName, newFieldName, fieldType);
			return KfxReturnValue.KFX_REL_SUCCESS;
		}
		#endregion
	}
}
