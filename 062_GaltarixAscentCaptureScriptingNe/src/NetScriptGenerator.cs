/*
 * Exposes script generation to COM callers. Each method takes an admin application object and
 * looks up a named document class, folder class, recognition profile or field type. It passes that
 * object and the script ID to the matching generator, then disposes both the looked-up object and
 * the application object, even if generation throws.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	[ComVisible(true)]
	[ClassInterface(ClassInterfaceType.None)]
	[ComDefaultInterface(typeof(INetScriptGenerator))]
	[ProgId("NetScript.NetScriptGenerator")]
	[Guid("F895633E-A09C-45b2-8849-CD3C75BE73EE")]
	public class NetScriptGenerator : INetScriptGenerator
	{
		#region IScriptGenerator Members

		/// <summary>
		/// Document and folder scripts both go through ValidationScriptGenerator; only the admin
		/// object handed to Generate differs. The using disposes the caller's application object
		/// when this method returns.
		/// </summary>
		public void GenerateDocumentScript(object oAdminApplication, string strDocumentClassName, string strOriginalName, string strScriptName, int nScriptID)
		{
			Galtarix.Capture.AdminModule.InteropServices.IDocumentClass oDocClass = null;
			try
			{
				ValidationScriptGenerator oGenerator = new ValidationScriptGenerator();
				using (Galtarix.Capture.AdminModule.InteropServices.AdminApplication oApp = (Galtarix.Capture.AdminModule.InteropServices.AdminApplication)oAdminApplication)
				{
					// Assigned inside the try so that the finally can release it even when
					// Generate throws.
					oDocClass = oApp.DocumentClasses[(object)strDocumentClassName];
					oGenerator.Generate(oDocClass, strOriginalName, strScriptName, nScriptID);
				}
			}
			finally
			{
				// Stays null if the cast or the lookup threw first, in which case there is nothing
				// to release.
				if (oDocClass != null)
				{
					// The empty using casts the interface to the DocumentClass class to reach its
					// Dispose, which releases the looked-up object.
					using ((Galtarix.Capture.AdminModule.InteropServices.DocumentClass)oDocClass)
					{
					}
				}
			}
		}

		public void GenerateFolderScript(object oAdminApplication, string strFolderClassName, string strOriginalName, string strScriptName, int nScriptID)
		{
			Galtarix.Capture.AdminModule.InteropServices.IFolderClass oFolderClass = null;
			try
			{
				ValidationScriptGenerator oGenerator = new ValidationScriptGenerator();
				using (Galtarix.Capture.AdminModule.InteropServices.AdminApplication oApp = (Galtarix.Capture.AdminModule.InteropServices.AdminApplication)oAdminApplication)
				{
					oFolderClass = oApp.FolderClasses[(object)strFolderClassName];
					oGenerator.Generate(oFolderClass, strOriginalName, strScriptName, nScriptID);
				}
			}
			finally
			{
				if (oFolderClass != null)
				{
					using ((Galtarix.Capture.AdminModule.InteropServices.FolderClass)oFolderClass)
					{
					}
				}
			}
		}

		/// <summary>
		/// Same lookup-generate-release sequence, but RecognitionScriptGenerator needs only the
		/// profile and the script ID, with no original or script name.
		/// </summary>
		public void GenerateRecognitionScript(object oAdminApplication, string strRecognitionProfileName, int nScriptID)
		{
			Galtarix.Capture.AdminModule.InteropServices.IRecognitionProf oRecProf = null;
			try
			{
				RecognitionScriptGenerator oGenerator = new RecognitionScriptGenerator();
				using (Galtarix.Capture.AdminModule.InteropServices.AdminApplication oApp = (Galtarix.Capture.AdminModule.InteropServices.AdminApplication)oAdminApplication)
				{
					oRecProf = oApp.RecognitionProfs[(object)strRecognitionProfileName];
					oGenerator.Generate(oRecProf, nScriptID);
				}
			}
			finally
			{
				if (oRecProf != null)
				{
					using ((Galtarix.Capture.AdminModule.InteropServices.RecognitionProf)oRecProf)
					{
					}
				}
			}
		}

		/// <summary>
		/// Field scripts get only the field type and ID. FieldScriptGenerator derives the project
		/// name from the field type's own name.
		/// </summary>
		public void GenerateFieldScript(object oAdminApplication, string strFieldTypeName, int nScriptID)
		{
			Galtarix.Capture.AdminModule.InteropServices.IFieldType oFieldType = null;
			try
			{
				FieldScriptGenerator oGenerator = new FieldScriptGenerator();
				using (Galtarix.Capture.AdminModule.InteropServices.AdminApplication oApp = (Galtarix.Capture.AdminModule.InteropServices.AdminApplication)oAdminApplication)
				{
					oFieldType = oApp.FieldTypes[(object)strFieldTypeName];
					oGenerator.Generate(oFieldType, nScriptID);
				}
			}
			finally
			{
				if (oFieldType != null)
				{
					using ((Galtarix.Capture.AdminModule.InteropServices.FieldType)oFieldType)
					{
					}
				}
			}
		}

		#endregion
	}
}
