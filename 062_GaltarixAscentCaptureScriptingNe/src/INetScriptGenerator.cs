using System;
using System.Runtime.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	/// <summary>
	/// The script generator as the administration tool calls it: each method creates the script
	/// project of one batch class object from its definition.
	/// </summary>
	[ComVisible(true)]
	[Guid("0D2F6B7E-5C1A-4E39-9C4B-6A1D2E3F4A51")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	public interface INetScriptGenerator
	{
		void GenerateDocumentScript(object oAdminApplication, string strDocumentClassName, string strOriginalName, string strScriptName, int nScriptID);
		void GenerateFolderScript(object oAdminApplication, string strFolderClassName, string strOriginalName, string strScriptName, int nScriptID);
		void GenerateRecognitionScript(object oAdminApplication, string strRecognitionProfileName, int nScriptID);
		void GenerateFieldScript(object oAdminApplication, string strFieldTypeName, int nScriptID);
	}
}
