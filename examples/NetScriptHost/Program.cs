// Example of the Validation module's part for the .NET script host: Administration sets up a batch class and has the
// generator write its document class's script project, a script line is added, the project is built with the SDK's
// Visual Basic compiler, then the host is made by its ProgId and runs the script's events on a document of a new batch.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Galtarix.AscentCapture.Scripting;
using Galtarix.Capture.CaptureModule.InteropServices;
using Galtarix.RENLETEC.Configuration;
using Admin = Galtarix.Capture.AdminModule.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript.HostExample
{
    internal static class Program
    {
        private const string DocumentClass = "Invoice";
        private static readonly string[] IndexFields = { "Invoice Number", "Total" };

        // Added to the generated class: the number is trimmed and upper-cased, an empty total is refused.
        private const string ScriptLines = @"
		Private Sub Invoice_Number_FieldPostProcessing(ByVal sender As Object, ByVal e As PostFieldEventArgs) Handles Invoice_Number.FieldPostProcessing
			e.IndexField.Value = e.Text.Trim().ToUpperInvariant()
		End Sub

		Private Sub Total_FieldPostProcessing(ByVal sender As Object, ByVal e As PostFieldEventArgs) Handles Total.FieldPostProcessing
			If e.Text.Trim() = """" Then Throw New ValidationErrorException(""The invoice needs a total."", e.IndexField)
		End Sub

		Private Sub Invoice_DocumentPreProcessing(ByVal sender As Object, ByVal e As PreDocumentEventArgs) Handles MyBase.DocumentPreProcessing
			Console.WriteLine(""  script: document {0} of class {1} opened by {2} in {3}"", e.Document.UniqueID, e.Document.ClassName, UserID, Application)
		End Sub
";

        private static int Main(string[] args)
        {
            string[] strValues = args.Length == 2 ? args : new[] { " inv-42 ", "" };
            string strAssembly = BuildScript(GenerateScript());

            INetScript oHost = (INetScript)Microsoft.VisualBasic.Interaction.CreateObject("NetScript.NetScript");
            using (ImportLogin oLogin = new ImportLogin())
            {
                IApplication oApp = oLogin.Login("Admin", "");
                IBatchClass oClass = ((BatchClasses)oApp.BatchClasses)[DocumentClass + " Batches"];
                IBatch oBatch = oApp.CreateBatch(ref oClass, "Validation " + DateTime.Now.ToString("HHmmss"));
                IDocument oNext = null;
                IDocument oDocument = oBatch.CreateDocument(ref oNext);
                oDocument.FormType = ((FormTypes)oBatch.FormTypes)[DocumentClass + " Form"];

                oHost.LoadDocumentScript(oDocument, strAssembly, ApplicationEnum.Validation, "Admin");
                Console.WriteLine("LoadDocumentScript {0}", strAssembly);
                oHost.TriggerBatchLoad();
                Console.WriteLine("TriggerBatchLoad");
                bool bSaveAndSkip = false;
                oHost.TriggerDocumentPreProcessing(false, ref bSaveAndSkip);
                Console.WriteLine("TriggerDocumentPreProcessing: save and skip {0}", bSaveAndSkip);
                bool bDataAccepted = true;
                for (int i = 0; i < IndexFields.Length; i++)
                {
                    bool bSkipDocument = false, bSkipField = false;
                    string strMessage = "", strActiveField = "";
                    oHost.TriggerFieldPreProcessing(IndexFields[i], ref bSkipDocument, ref bSkipField, ref strMessage, ref strActiveField);
                    Console.WriteLine("TriggerFieldPreProcessing {0}: skip document {1}, skip field {2}", IndexFields[i], bSkipDocument, bSkipField);
                    // The operator's entry, as Validation stores it before the field is left.
                    oHost.SetIndexFieldValue(IndexFields[i], strValues[i]);
                    bool bValid = oHost.TriggerFieldPostProcessing(IndexFields[i], strValues[i], ref strMessage, ref strActiveField);
                    Console.WriteLine("TriggerFieldPostProcessing {0} \"{1}\": {2}{3}; value \"{4}\"", IndexFields[i], strValues[i],
                        bValid ? "accepted" : "refused", bValid ? "" : ": " + strMessage + " (field " + strActiveField + ")",
                        oHost.GetIndexFieldValue(IndexFields[i], ""));
                    bDataAccepted &= bValid;
                }
                oHost.TriggerDocumentPostProcessing(bDataAccepted);
                Console.WriteLine("TriggerDocumentPostProcessing: data accepted {0}", bDataAccepted);
                oHost.TriggerBatchUnload();
                Console.WriteLine("TriggerBatchUnload");
                oApp.CloseBatch();
            }
            return 0;
        }

        /// <summary>Sets up the batch class in Administration and has the generator write its document class's script.</summary>
        private static string GenerateScript()
        {
            string strProject = Path.Combine(AscentInfo.ServerPath, "AdminDB", "Scripts", "00000001", DocumentClass + "_Script", DocumentClass + ".vbproj");
            using (Admin.AdminLogin oLogin = new Admin.AdminLogin())
            {
                Admin.IAdminApplication oApp = oLogin.Login("Admin", "");
                // What the generator example or an earlier run set up stays in the suite database and is taken as it is.
                if (!Has<Admin.IFieldType>(oApp.FieldTypes, "Text", t => t.Name))
                    oApp.CreateFieldType("Text");
                if (!Has<Admin.IDocumentClass>(oApp.DocumentClasses, DocumentClass, d => d.Name))
                    oApp.CreateDocumentClass(DocumentClass);
                Admin.DocumentClass oDocClass = (Admin.DocumentClass)((Admin.DocumentClasses)oApp.DocumentClasses)[DocumentClass];
                Admin.IFieldType oType = ((Admin.FieldTypes)oApp.FieldTypes)["Text"];
                foreach (string strField in IndexFields)
                    if (!Has<Admin.IIndexField>(oDocClass.IndexFields, strField, f => f.Name))
                        oDocClass.CreateIndexField(strField, ref oType);
                if (!Has<Admin.IFormType>(oDocClass.FormTypes, DocumentClass + " Form", f => f.Name))
                    oDocClass.CreateFormType(DocumentClass + " Form");
                if (!Has<Admin.IBatchClass>(oApp.BatchClasses, DocumentClass + " Batches", b => b.Name))
                    oApp.CreateBatchClass(DocumentClass + " Batches");
                Admin.BatchClass oBatchClass = (Admin.BatchClass)((Admin.BatchClasses)oApp.BatchClasses)[DocumentClass + " Batches"];
                Admin.IDocumentClass oInsert = oDocClass;
                oBatchClass.InsertDocumentClass(ref oInsert);
                oBatchClass.Publish();

                // The script project is written anew, so the handlers are added to a fresh class.
                if (Directory.Exists(Path.GetDirectoryName(strProject)))
                    Directory.Delete(Path.GetDirectoryName(strProject), true);
                new NetScriptGenerator().GenerateDocumentScript(oApp, DocumentClass, DocumentClass, DocumentClass + " Script", 1);
            }
            string strSource = Path.ChangeExtension(strProject, ".vb");
            string strScript = File.ReadAllText(strSource);
            int nEnd = strScript.LastIndexOf("End Class", StringComparison.Ordinal);
            File.WriteAllText(strSource, strScript.Substring(0, nEnd) + ScriptLines + strScript.Substring(nEnd));
            Console.WriteLine("Generated {0}, added the handlers of Invoice Number, Total and the document", strSource);
            return strProject;
        }

        /// <summary>Whether a collection of the admin API holds an item of that name.</summary>
        private static bool Has<T>(object oItems, string strName, Func<T, string> fnName)
        {
            return ((System.Collections.IEnumerable)oItems).Cast<T>().Any(o => string.Equals(fnName(o), strName, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>
        /// Builds the script project with the Visual Basic compiler of the .NET SDK that runs dotnet: its sources, and its
        /// references from the program's folder or the framework's. Returns the assembly.
        /// </summary>
        private static string BuildScript(string strProject)
        {
            XNamespace ns = "http://schemas.microsoft.com/developer/msbuild/2003";
            XDocument oProject = XDocument.Load(strProject);
            string strFolder = Path.GetDirectoryName(strProject);
            string strOutput = Path.Combine(strFolder, oProject.Descendants(ns + "OutputPath").First().Value.Replace('\\', '/'),
                oProject.Descendants(ns + "AssemblyName").First().Value + ".dll");
            Directory.CreateDirectory(Path.GetDirectoryName(strOutput));
            string strExeFolder = AppDomain.CurrentDomain.BaseDirectory;
            string strArgs = string.Format("\"{0}\" -nologo -target:library -optionstrict- -sdkpath:\"{1}\" -out:\"{2}\"", FindCompiler(),
                Path.GetDirectoryName(typeof(object).Assembly.Location), strOutput);
            foreach (XElement oReference in oProject.Descendants(ns + "Reference"))
            {
                string strLocal = Path.Combine(strExeFolder, oReference.Attribute("Include").Value + ".dll");
                strArgs += string.Format(" -r:\"{0}\"", File.Exists(strLocal) ? strLocal : Path.GetFileName(strLocal));
            }
            foreach (XElement oCompile in oProject.Descendants(ns + "Compile"))
                strArgs += string.Format(" \"{0}\"", Path.Combine(strFolder, oCompile.Attribute("Include").Value));

            using (Process oCompiler = Process.Start(new ProcessStartInfo("dotnet", strArgs) { UseShellExecute = false }))
            {
                oCompiler.WaitForExit();
                if (oCompiler.ExitCode != 0)
                    throw new InvalidOperationException("The script project did not build.");
            }
            Console.WriteLine("Built {0}", strOutput);
            return strOutput;
        }

        /// <summary>The newest SDK's vbc.dll, from the list that dotnet gives ("10.0.401 [/usr/share/dotnet/sdk]").</summary>
        private static string FindCompiler()
        {
            ProcessStartInfo oInfo = new ProcessStartInfo("dotnet", "--list-sdks") { UseShellExecute = false, RedirectStandardOutput = true };
            using (Process oDotnet = Process.Start(oInfo))
            {
                string strSdk = oDotnet.StandardOutput.ReadToEnd().Trim().Split('\n').Last();
                int nOpen = strSdk.IndexOf('[');
                return Path.Combine(strSdk.Substring(nOpen + 1).TrimEnd(']', '\r'), strSdk.Substring(0, nOpen).Trim(), "Roslyn", "bincore", "vbc.dll");
            }
        }
    }
}
