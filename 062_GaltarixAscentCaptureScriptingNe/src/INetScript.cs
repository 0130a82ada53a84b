/*
 * COM interface of the script host: methods load a script assembly for a document, folder, field
 * or recognition profile, and Trigger methods raise its events. Because the interface is dual, COM
 * clients can call it through both IDispatch and the vtable. The fixed Guid and the member order
 * form the COM contract, so reordering, inserting or removing members breaks clients built against
 * it.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	/// <summary>
	/// The script host as the Validation, Verification and Recognition modules call it: load a script for a
	/// document, folder, field or recognition profile, then raise its events.
	/// </summary>
	[ComVisible(true)]
	[Guid("0D2F6B7E-5C1A-4E39-9C4B-6A1D2E3F4A50")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	public interface INetScript
	{
		/// <summary>
		/// Read-only to COM callers, because only a getter is declared.
		/// </summary>
		bool SuppressFieldEventsOnDocClose { get; }
		/// <summary>
		/// The object parameter crosses COM as a VARIANT, so any COM object can be passed.
		/// </summary>
		void LoadDocumentScript(object oDocument, string strAssembly, ApplicationEnum eApplication, string strUserID);
		void LoadFieldScript(object oIndexField, string strAssembly, ApplicationEnum eApplication, string strUserID);
		void LoadFolderScript(object oFolder, string strAssembly, ApplicationEnum eApplication, string strUserID);
		void LoadRecognitionScript(string strAssembly);
		void AddCustomFieldScript(string strFieldTypeName, string strAssembly);
		string GetIndexFieldValue(string strIndexFieldName, string strDefaultValue);
		void SetIndexFieldValue(string strIndexFieldName, string strValue);
		void TriggerBatchLoad();
		void TriggerBatchUnload();
		/// <summary>
		/// A ref parameter is passed both ways, so the caller sees any value the script writes to
		/// bSaveAndSkip.
		/// </summary>
		void TriggerDocumentPreProcessing(bool bAlreadyProcessed, ref bool bSaveAndSkip);
		void TriggerDocumentPostProcessing(bool bDataAccepted);
		void TriggerFieldFormatting(string strIndexFieldName, ref string strDisplayValue);
		/// <summary>
		/// Returns a bool and also passes four values back by reference, so the caller must read
		/// both the result and the ref arguments.
		/// </summary>
		bool TriggerFieldPreProcessing(string strIndexFieldName, ref bool bSaveAndSkipDocumentOrFolder, ref bool bSaveAndSkipField, ref string strValidationErrorMessage, ref string strActiveIndexFieldName);
		bool TriggerFieldPostProcessing(string strIndexFieldName, string strEnteredValue, ref string strValidationErrorMessage, ref string strActiveIndexFieldName);
		void TriggerFolderPreProcessing(bool bAlreadyProcessed, ref bool bSaveAndSkip);
		void TriggerFolderPostProcessing(bool bDataAccepted);
		void TriggerRecognitionLoading(ref bool bImageFileRequired);
		void TriggerRecognitionUnloading();
		/// <summary>
		/// The confidence, the registration values, the skip flag and the value are all in-out.
		/// </summary>
		void TriggerRecognitionPreProcessing(ref int nConfidence, string strImageFile, ref int nRegistrationHorizBMU, ref int nRegistrationVertBMU, ref bool bSaveAndSkip, string strSearchText, ref string strValue);
		void TriggerRecognitionPostProcessing(ref int nConfidence, string strImageFile, ref int nRegistrationHorizBMU, ref int nRegistrationVertBMU, string strSearchText, ref string strValue);
		/// <summary>
		/// This is the only member whose parameter name is not prefixed.
		/// </summary>
		bool IsManagedScripting(string Assembly);
	}
}
