using System.CodeDom;

using Galtarix.Capture.AdminModule.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	/// <summary>
	/// Generates script source code.
	/// </summary>
	internal sealed class RecognitionScriptGenerator : ScriptGeneratorBase
	{
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the RecognitionScriptGenerator class.
		/// </summary>
		public RecognitionScriptGenerator()
		{
		}

		#endregion

		#region Instance Methods

		/// <summary>
		/// Creates a recognition script project and source file.
		/// </summary>
		public void Generate(IRecognitionProf oRecognitionProf, int nScriptID)
		{
            // The ID is written as eight lowercase hex digits, zero-padded, so script 26 becomes
            // "0000001a"; the same string names the project and its saved source.
            string strProjectID = nScriptID.ToString("x8");
			string strScriptName = ReplaceNonAlphanumericCharacters(oRecognitionProf.Name);

            // The cleaned name serves as project name and namespace, so two profiles whose names
            // differ only in non-alphanumeric characters map to the same names.
            CreateScriptProject(strProjectID, strScriptName, strScriptName, "Fp.exe");

			CodeNamespace oCodeNamespace = new CodeNamespace(strScriptName);
			AddCommonImports(ref oCodeNamespace);

            // The class name is always the same as the script name.
			CodeTypeDeclaration oClass = new CodeTypeDeclaration(strScriptName);
            // Only the base type is set; no members are added.
            oClass.BaseTypes.Add("RecognitionScript");
			oCodeNamespace.Types.Add(oClass);

            SaveScript(strProjectID, strScriptName, strScriptName, oCodeNamespace);

			// Recognition scripts don't have any declared events.
		}
		#endregion
	}
}
