/*
 * Generates a validation script project for a document or folder class. Each Generate overload
 * opens the class's index fields and passes them to InternalGenerate with the matching base class
 * name. InternalGenerate creates the project and builds one CodeDOM class marked with
 * SuppressFieldEventsOnDocClose(false). It then adds one member per index field and saves the
 * script.
 */
using System;
using System.Text;
using System.CodeDom;

using Galtarix.Capture.AdminModule.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	/// <summary>
	/// Generates script source code.
	/// </summary>
	internal sealed class ValidationScriptGenerator : ScriptGeneratorBase
	{
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the ValidationScriptGenerator class.
		/// </summary>
		public ValidationScriptGenerator()
		{
		}

		#endregion

		#region Instance Methods

		/// <summary>
		/// Creates a document script project and source file.
		/// </summary>
		public void Generate(IDocumentClass oDocumentClass, string OriginalName, string strScriptName, int nScriptID)
		{
            // The using block disposes the index fields even if InternalGenerate throws.
            using (IndexFields oIndexFields = (IndexFields)oDocumentClass.IndexFields)
                InternalGenerate(OriginalName, strScriptName, "DocumentValidationScript", oIndexFields, nScriptID);
		}

		/// <summary>
		/// Creates a folder script project and source file.
		/// </summary>
		public void Generate(IFolderClass oFolderClass, string OriginalName, string strScriptName, int nScriptID)
		{
            using (IndexFields oIndexFields = (IndexFields)oFolderClass.IndexFields)
                InternalGenerate(OriginalName, strScriptName, "FolderValidationScript", oIndexFields, nScriptID);
		}

		/// <summary>
		/// Callers pass the original name as strClassName, and its sanitized form names both the
		/// namespace and the class, while strScriptName names only the project.
		/// </summary>
		private void InternalGenerate(string strClassName, string strScriptName, string strBaseClass, IIndexFields oIndexFields, int nScriptID)
		{
			// Eight lowercase hex digits with zero padding, so 255 becomes 000000ff.
			string strProjectID = nScriptID.ToString("x8");
			string strProjectName = ReplaceNonAlphanumericCharacters(strScriptName);
			string strNameSpace = ReplaceNonAlphanumericCharacters(strClassName);

            CreateScriptProject(strProjectID, strProjectName, strNameSpace, "Index.exe");

			CodeNamespace oCodeNamespace = new CodeNamespace(strNameSpace);
			AddCommonImports(ref oCodeNamespace);

			CodeTypeDeclaration oClass = new CodeTypeDeclaration(strNameSpace);
			oClass.BaseTypes.Add(strBaseClass);

			oCodeNamespace.Types.Add(oClass);

			CodeAttributeArgument oSuppressFieldEventsOnDocClose = new CodeAttributeArgument(new CodePrimitiveExpression(false));
			oClass.CustomAttributes.Add(new CodeAttributeDeclaration("SuppressFieldEventsOnDocClose", new CodeAttributeArgument[] { oSuppressFieldEventsOnDocClose }));

			GenerateFields(oIndexFields, ref oClass);

            SaveScript(strProjectID, strProjectName, strNameSpace, oCodeNamespace);
		}

		private void GenerateFields(IIndexFields oFields, ref CodeTypeDeclaration oClass)
		{
			string strName;

			// Each index field becomes a verbatim VB.NET snippet, so this output only suits a VB
			// code provider.
			foreach (IndexField oField in oFields)
			{
				strName = ReplaceNonAlphanumericCharacters(oField.Name);

				StringBuilder oScriptCode = new StringBuilder();
				oScriptCode.Append("\t\t");
				oScriptCode.Append("<IndexFieldVariableAttribute(\"");
				// The attribute gets the raw field name, while the variable below uses the
				// sanitized strName.
				oScriptCode.Append(oField.Name);
				// The trailing " _" is a VB line continuation, which joins the attribute to the
				// Dim on the next line.
				oScriptCode.AppendLine("\")> _");

				oScriptCode.Append("\t\t");
				oScriptCode.AppendFormat("Dim WithEvents {0} As FieldScript", strName);

				CodeSnippetTypeMember oSnippetMember = new CodeSnippetTypeMember(oScriptCode.ToString());
				oClass.Members.Add(oSnippetMember);
			}
		}
		#endregion
	}
}
