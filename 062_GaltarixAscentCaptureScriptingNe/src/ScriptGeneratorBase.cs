using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.IO;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using Galtarix.RENLETEC.Configuration;
using Microsoft.VisualBasic.FileIO;
using Microsoft.VisualBasic;
using Microsoft.Win32;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	/// <summary>
	/// This class is the base class for script generators.
	/// </summary>
	internal abstract class ScriptGeneratorBase
	{
		/// <summary>
		/// Newer versions are probed first; Unknown makes project creation throw.
		/// </summary>
		private enum VBVersion
		{
			Unknown,
			VB2005,
			VB2008,
			VB2010,
			VB2012
		}

		private CodeDomProvider m_oProvider;
		private CodeGeneratorOptions m_oOptions;

		/// <summary>
		/// Constructor
		/// </summary>
		public ScriptGeneratorBase()
		{
			// Initialize CodeDOM objects
			m_oProvider = new VBCodeProvider();
			m_oOptions = new CodeGeneratorOptions();
			// VerbatimOrder keeps members in the order they were added rather than grouping them
			// by kind.
			m_oOptions.VerbatimOrder = true;
			m_oOptions.IndentString = "\t";
			m_oOptions.BlankLinesBetweenMembers = true;
		}
		
		/// <summary>
		/// Creates a Visual Basic script project.
		/// </summary>
		/// <param name="strScriptID">The Ascent Capture Script ID.</param>
		/// <param name="strScriptName">The Ascent Capture Custom Script Name.</param>
		/// <param name="strProjectName">The Project Name.</param>
		/// <param name="strStartModule">The Ascent Capture Module used to debug the script.</param>
		protected void CreateScriptProject(string strScriptID, string strScriptName, string strProjectName, string strStartModule)
		{
			CreateScriptProjectUsingTemplate(strScriptID, strScriptName, strProjectName, strStartModule);
		}

		protected string GetAdminScriptsFolder()
		{
			return AscentInfo.ServerPath + @"\AdminDB\Scripts";
		}

		/// <summary>
		/// Replaces non-alphanumeric characters with ordinal characters.
		/// </summary>
		/// <param name="strSource">The string in which non-alphanumeric characters are to be replaced.</param>
		/// <returns>The converted name.</returns>
		internal static string ReplaceNonAlphanumericCharacters(string strSource)
		{
			// \W matches every character that is not a letter, digit or underscore, so "My
			// Field-1" becomes "My_Field_1".
			Regex oRegEx = new Regex(@"\W");
			return oRegEx.Replace(strSource, "_");
		}

		/// <summary>
		/// Initializes the namespace object with the commonly required objects.
		/// </summary>
		/// <param name="oNamespace">The namespace object to initialize.</param>
		protected void AddCommonImports(ref CodeNamespace oNamespace)
		{
			// System - provides the support for GUID
			oNamespace.Imports.Add(new CodeNamespaceImport("System"));

			// System.Collections.Generic - provides type List/Dictionary/etc.
			oNamespace.Imports.Add(new CodeNamespaceImport("System.Collections.Generic"));

			// System.Text - comvenient to provide a shorter version of Encoding
			oNamespace.Imports.Add(new CodeNamespaceImport("System.Text"));

			// Galtarix.AscentCapture.NetScripting - contains the definition of the custom script
			oNamespace.Imports.Add(new CodeNamespaceImport("Galtarix.AscentCapture.NetScripting"));
			
			// Galtarix.Capture.CaptureModule.InteropServices - used instead of Microsoft.VisualBasic.Document and Microsoft.VisualBasic.Field
			oNamespace.Imports.Add(new CodeNamespaceImport("Galtarix.Capture.CaptureModule.InteropServices"));
		}

		/// <summary>
		/// Creates a string representation of the script class and writes it to a text file.
		/// </summary>
		/// <param name="strScriptID">The System generated script ID.</param>
		/// <param name="strScriptName">The user defined script name.</param>
		/// <param name="strFilename">The DLL or EXE associated with this script.</param>
		/// <param name="oNamespace">The namespace object containing the script class.</param>
		protected void SaveScript(string strScriptID, string strScriptName, string strFilename, CodeNamespace oNamespace)
		{
			// eg.  c:\...\AdminDB\Scripts\(id)\name\name.vb
			string strScriptPath = string.Format(@"{0}\{1}\{2}\{3}.{4}", GetAdminScriptsFolder(), strScriptID, strScriptName, strFilename, m_oProvider.FileExtension);

			// Write the script class to a text file
			TextWriter oWriter = null;
			try
			{
				// false overwrites any earlier file; the Scripts\ID\name folder must already
				// exist, so the project has to be created first.
				oWriter = new StreamWriter(strScriptPath, false);
				m_oProvider.GenerateCodeFromNamespace(oNamespace, oWriter, m_oOptions);
			}
			finally
			{
				if (oWriter != null)
				{
					oWriter.Close();
				}
			}
		}

		/// <summary>
		/// Generates a script project (*.vbproj) file using a template.
		/// </summary>
		/// <param name="strScriptID">The System generated script ID.</param>
		/// <param name="strScriptName">The user defined script name.</param>
		/// <param name="strProjectName">The project file name (for the binaries deposited by Ascent Capture).</param>
		/// <param name="strStartModule">The client application (for debuggin the script).</param>
		private void CreateScriptProjectUsingTemplate(string strScriptID, string strScriptName, string strProjectName, string strStartModule)
		{
			// Prepare the output folder (Scripts\{guid}\{source}) ...
			string strOutputFolder = ReplaceNonAlphanumericCharacters(strScriptName); // ...clean the script name of SP...

			// Project directories and files need to be "moved" into a new directory since they belong to the
			// original directory's namespace.
			string strScriptPath = GetAdminScriptsFolder();
            string strTemplateType = null;
			// The newest installed version's template is copied; with no supported version
			// installed this throws InvalidOperationException before anything is written.
			switch (GetInstalledVBVersion())
            {
                case VBVersion.VB2012:
                    strTemplateType = Path.Combine(strScriptPath, "VB2012Template");
					break;
                case VBVersion.VB2010:
                    strTemplateType = Path.Combine(strScriptPath, "VB2010Template");
                    break;
                case VBVersion.VB2008:
                    strTemplateType = Path.Combine(strScriptPath, "VB2008Template");
                    break;
                case VBVersion.VB2005:
                    strTemplateType = Path.Combine(strScriptPath, "VB2005Template");
                    break;
                default:
                    throw new InvalidOperationException();
            }

            string scriptTargetPath = string.Format("{0}\\{1}\\{2}", strScriptPath, strScriptID, strOutputFolder);

            // The template is copied over any existing target folder, replacing files with the
            // same names.
            Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(strTemplateType, scriptTargetPath, overwrite: true);

            DirectoryInfo targetDir = new DirectoryInfo(scriptTargetPath);

            foreach (FileInfo fi in targetDir.GetFiles())
            {
                // Names are lowercased before replacing, so "Template.vbproj" with project "Abc"
                // becomes "Abc.vbproj" and every other file name ends up lowercase too.
                string strFileName = fi.Name.ToLowerInvariant();

                string strNewFileName = strFileName.Replace("template", strProjectName);

                // Only top-level files are renamed; files in subfolders keep their template names.
                fi.MoveTo(Path.Combine(scriptTargetPath, strNewFileName));
            }

            {
                string strAbsStartProgram = Path.Combine(AscentInfo.ExePath, strStartModule);

                // The GUID identifies the ID of the output assembly (dll or exe).
                // Each assembly is assigned a new GUID (if not specified each time it is compiled).
                Guid guidAssemblyGuid = System.Guid.NewGuid();

                // The GUID identifies a script project; if a script project is removed and re-added,
                // then its source is deleted.
                Guid guidProjectGuid = Guid.NewGuid();

                // The assembly GUID is written lowercase without braces, the project GUID
                // uppercase with braces.
                ExpandTemplateMacros(targetDir, guidAssemblyGuid.ToString("D").ToLower(), guidProjectGuid.ToString("B").ToUpper(), strProjectName, strAbsStartProgram);
            }
		}

		/// <summary>
		/// Recursively enumerate the source tree and expands the %keyword% macros.
		/// </summary>
		/// <param name="oDirInfo"></param>
		/// <param name="strAssemblyGuid"></param>
		/// <param name="strProjectGuid"></param>
		/// <param name="strFileName"></param>
		private void ExpandTemplateMacros(DirectoryInfo oDirInfo, string strAssemblyGuid, string strProjectGuid, string strFileName, string strStartModulePath)
		{
			//Recursively process the subdirectories first
			foreach (DirectoryInfo oDirectory in oDirInfo.GetDirectories())
			{
				// Subfolders are handled before this folder's own files.
				ExpandTemplateMacros(oDirectory, strAssemblyGuid, strProjectGuid, strFileName, strStartModulePath);
			}
			
			// Process each file in this directory
			foreach (FileInfo oFileInfo in oDirInfo.GetFiles())
			{
                Encoding oEncoding;
                string strInput;

				// Load the file
                using(StreamReader oReader = oFileInfo.OpenText())
                {
                    // CurrentEncoding is read only after reading, so it reflects a detected byte
                    // order mark.
                    oEncoding = oReader.CurrentEncoding;
                    strInput = oReader.ReadToEnd();
                }

                // First replace the module specific strings
                strInput = strInput.Replace("%SCRIPT_NAME%", strFileName);
                strInput = strInput.Replace("%PROJECT_GUID%", strProjectGuid);
                strInput = strInput.Replace("%ASSEMBLY_GUID%", strAssemblyGuid);
                strInput = strInput.Replace("%YEAR%", DateTime.Now.Year.ToString());
                strInput = strInput.Replace("%START_PROGRAM%", strStartModulePath);

                // Next write a new file with the same name and "tmp" extension
                FileInfo oTempFile = new FileInfo(oFileInfo.FullName + ".tmp");
                using(FileStream oNewTextFile = oTempFile.OpenWrite())
                {
                    // A preamble is written only when the encoding has one, so a file read without
                    // one may gain a byte order mark of the reader's default encoding.
                    if(oEncoding != Encoding.ASCII)
                    {
                        var preamble = oEncoding.GetPreamble();
                        if(preamble.Length > 0)
                        {
                            oNewTextFile.Write(preamble, 0, preamble.Length);
                        }
                    }
                    byte[] buffer = oEncoding.GetBytes(strInput);
                    oNewTextFile.Write(buffer, 0, buffer.Length);
                }

				// Switch back to normal attributes if necessary
				File.SetAttributes(oFileInfo.FullName, FileAttributes.Normal);

				// Delete the original file and rename the temp file with the proper project name
				File.Delete(oFileInfo.FullName);
				// The expanded text goes to a .tmp file first, so the original is replaced only
				// after the new one is fully written.
				File.Move(oTempFile.FullName, oFileInfo.FullName);
			}
		}

		/// <summary>
		/// Determine which installed version of Visual Basic to use. If multiple versions are
		/// installed, then pick the newest.
		/// </summary>
		/// <returns></returns>
		private VBVersion GetInstalledVBVersion()
		{
			if (IsVbInstalled(VBVersion.VB2012))
				return VBVersion.VB2012;

			if (IsVbInstalled(VBVersion.VB2010))
				return VBVersion.VB2010;

			if (IsVbInstalled(VBVersion.VB2008))
				return VBVersion.VB2008;

			if (IsVbInstalled(VBVersion.VB2005))
				return VBVersion.VB2005;

			return VBVersion.Unknown;
		}

		private bool IsVbInstalled(VBVersion eVersion)
		{
			// Unknown leaves the key empty, so the bare VisualStudio, VBExpress and WDExpress keys
			// are probed.
			string strVersionKey = string.Empty;
			switch (eVersion)
			{
				case VBVersion.VB2012:
					strVersionKey = "11.0";
					break;
				case VBVersion.VB2010:
					strVersionKey = "10.0";
					break;
				case VBVersion.VB2008:
					strVersionKey = "9.0";
					break;
				case VBVersion.VB2005:
					strVersionKey = "8.0";
					break;
			}

            // Any InstallDir value under the full Visual Studio, VB Express or Desktop Express key
            // counts as installed; the first found wins.
            object keyValue = Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\VisualStudio\" + strVersionKey, "InstallDir", null);

            if (keyValue != null)
            {
                return true;
            }

            keyValue = Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\VBExpress\" + strVersionKey, "InstallDir", null);

            if (keyValue != null)
            {
                return true;
            }

            keyValue = Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\WDExpress\" + strVersionKey, "InstallDir", null);
            
            if (keyValue != null)
            {
                return true;
            }

            return false;
		}
	}
}
