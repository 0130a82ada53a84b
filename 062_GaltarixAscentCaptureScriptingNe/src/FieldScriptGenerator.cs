using System;
using System.CodeDom;
using System.Runtime.CompilerServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal sealed class FieldScriptGenerator : ScriptGeneratorBase
	{
		public FieldScriptGenerator() :
            base()
        {
		}

		public void Generate(Galtarix.Capture.AdminModule.InteropServices.IFieldType oFieldType, int nScriptID)
		{
			// Convert nScriptID to a hex string, padded out to 32 bits
			string strScriptID = nScriptID.ToString("x8");
			
			// Replace non-alphanumeric characters with underscores (_)
			string strProjectName = ScriptGeneratorBase.ReplaceNonAlphanumericCharacters(oFieldType.Name);

			// Create the script project
			base.CreateScriptProject(strScriptID, strProjectName, strProjectName, "Index.exe");

			// Create the namespace object containing the script class
			CodeNamespace oNamespace = new CodeNamespace(strProjectName);

			// Add the commonly required "imports" statements
			base.AddCommonImports(ref oNamespace);

			// Create the script class
			CodeTypeDeclaration oFieldScript = new CodeTypeDeclaration(strProjectName);
			// The class must derive from FieldScript, which resolves through the common imports.
			oFieldScript.BaseTypes.Add("FieldScript");

			// Add the script class to the namespace
			oNamespace.Types.Add(oFieldScript);

			// ...write the contents of the namespace-object (containing the script
			// class) to a text file.
			base.SaveScript(strScriptID, strProjectName, strProjectName, oNamespace);
		}
	}
}
