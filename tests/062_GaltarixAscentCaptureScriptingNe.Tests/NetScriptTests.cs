/*
 * Builds document scripts through the Administration and the generator, adds handler lines,
 * compiles them with the SDK's vbc, and loads the result into NetScript as the Validation module
 * would, driving its events and index-field calls. Compile also builds a recognition script
 * written out by hand, and NetScriptUtility is checked on its own under the invariant culture.
 * Each document check uses a GUID-suffixed class name, so the classes it creates on the shared
 * server do not collide with those of other runs.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using Galtarix.Capture.CaptureModule.InteropServices;
using Xunit;
using Admin = Galtarix.Capture.AdminModule.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript.Tests
{
    /// <summary>
    /// The script host as the Validation and Recognition modules call it, on scripts built with the .NET SDK's Visual
    /// Basic compiler: document scripts as the generator writes them, with the lines a user adds.
    /// </summary>
    public class NetScriptTests : ScriptServerSetup
    {
        /// <summary>
        /// Each name in this list becomes an index field in BuildDocumentScript, and the added
        /// handlers refer to the generated variables Invoice_Number and Total.
        /// </summary>
        private static readonly string[] Fields = { "Invoice Number", "Total" };

        /// <summary>
        /// Publishes a batch class with a document class of the two index fields, has the generator write its script,
        /// adds the lines to the class and builds it. Returns the script assembly.
        /// </summary>
        private static string BuildDocumentScript(string strDoc, string strLines)
        {
            using (Admin.AdminLogin oLogin = new Admin.AdminLogin())
            {
                Admin.IAdminApplication oApp = oLogin.Login("Admin", "");
                oApp.CreateFieldType(strDoc + "Text");
                oApp.CreateDocumentClass(strDoc);
                Admin.DocumentClass oDocClass = (Admin.DocumentClass)((Admin.DocumentClasses)oApp.DocumentClasses)[strDoc];
                Admin.IFieldType oType = ((Admin.FieldTypes)oApp.FieldTypes)[strDoc + "Text"];
                foreach (string strField in Fields)
                    oDocClass.CreateIndexField(strField, ref oType);
                oDocClass.CreateFormType(strDoc + "Form");
                oApp.CreateBatchClass(strDoc);
                Admin.BatchClass oClass = (Admin.BatchClass)((Admin.BatchClasses)oApp.BatchClasses)[strDoc];
                Admin.IDocumentClass oInsert = oDocClass;
                // The document class goes into the batch class, which is published before the
                // script is generated; NewDocument later creates batches of this class.
                oClass.InsertDocumentClass(ref oInsert);
                oClass.Publish();
                // Script ID 7 gives the folder "00000007", and the script name strDoc gives the
                // subfolder of the same name.
                new NetScriptGenerator().GenerateDocumentScript(oApp, strDoc, strDoc, strDoc, 7);
            }
            string strFolder = Path.Combine(Server, "AdminDB", "Scripts", "00000007", strDoc);
            string strSource = File.ReadAllText(Path.Combine(strFolder, strDoc + ".vb"));
            // The lines go before the last "End Class", so the added subs become members of the
            // generated class.
            int nEnd = strSource.LastIndexOf("End Class", StringComparison.Ordinal);
            File.WriteAllText(Path.Combine(strFolder, strDoc + ".vb"), strSource.Substring(0, nEnd) + strLines + Environment.NewLine + strSource.Substring(nEnd));
            // The generated assemblyinfo.vb is compiled together with the class.
            return Compile(strFolder, strDoc, Path.Combine(strFolder, strDoc + ".vb"), Path.Combine(strFolder, "assemblyinfo.vb"));
        }

        /// <summary>Builds the sources into a library with the newest SDK's vbc, against the script API and the module interop.</summary>
        private static string Compile(string strFolder, string strName, params string[] strSources)
        {
            Process oList = Process.Start(new ProcessStartInfo("dotnet", "--list-sdks") { UseShellExecute = false, RedirectStandardOutput = true });
            // Trim drops the final line break, so Last takes the last SDK line rather than an
            // empty one. Each line has the form "X.Y.Z [folder]".
            string strSdk = oList.StandardOutput.ReadToEnd().Trim().Split('\n').Last();
            oList.WaitForExit();
            // From such a line, the compiler path becomes folder/X.Y.Z/Roslyn/bincore/vbc.dll.
            // TrimEnd removes the ']' and any carriage return left after splitting on line feeds.
            string strVbc = Path.Combine(strSdk.Substring(strSdk.IndexOf('[') + 1).TrimEnd(']', '\r'), strSdk.Substring(0, strSdk.IndexOf('[')).Trim(), "Roslyn", "bincore", "vbc.dll");
            string strOut = Path.Combine(strFolder, strName + ".dll");
            string strBin = AppDomain.CurrentDomain.BaseDirectory;
            // sdkpath is the runtime folder holding the core library. The script API and capture
            // interop libraries are taken from the test's own output folder.
            string strArgs = string.Format("\"{0}\" -nologo -target:library -sdkpath:\"{1}\" -r:System.dll -r:\"{2}\" -r:\"{3}\" -out:\"{4}\" {5}", strVbc,
                Path.GetDirectoryName(typeof(object).Assembly.Location), Path.Combine(strBin, "Galtarix.AscentCapture.NetScripting.dll"),
                Path.Combine(strBin, "Galtarix.Capture.CaptureModule.InteropServices.dll"), strOut, string.Join(" ", strSources.Select(s => "\"" + s + "\"")));
            Process oVbc = Process.Start(new ProcessStartInfo("dotnet", strArgs) { UseShellExecute = false, RedirectStandardOutput = true });
            string strOutput = oVbc.StandardOutput.ReadToEnd();
            oVbc.WaitForExit();
            // A failed build fails the test, with the text vbc printed as the message.
            Assert.True(oVbc.ExitCode == 0, strOutput);
            return strOut;
        }

        /// <summary>A new batch of the class with one document of its form type.</summary>
        private static IDocument NewDocument(ImportLogin oLogin, string strDoc)
        {
            IApplication oApp = oLogin.Login("Admin", "");
            IBatchClass oClass = ((BatchClasses)oApp.BatchClasses)[strDoc];
            IBatch oBatch = oApp.CreateBatch(ref oClass, strDoc);
            IDocument oNext = null;
            // oNext is passed as null. The new document gets the form type that
            // BuildDocumentScript created.
            IDocument oDocument = oBatch.CreateDocument(ref oNext);
            oDocument.FormType = ((FormTypes)oBatch.FormTypes)[strDoc + "Form"];
            return oDocument;
        }

        [Fact]
        public void FieldPostProcessingChangesAValueAndRejectsAnEmptyOneWithTheScriptsMessage()
        {
            string strDoc = "Invoice" + Guid.NewGuid().ToString("N");
            string strAssembly = BuildDocumentScript(strDoc, @"
        Private Sub Invoice_Number_FieldPostProcessing(ByVal sender As Object, ByVal e As PostFieldEventArgs) Handles Invoice_Number.FieldPostProcessing
            e.IndexField.Value = e.Text.Trim().ToUpperInvariant()
        End Sub
        Private Sub Total_FieldPostProcessing(ByVal sender As Object, ByVal e As PostFieldEventArgs) Handles Total.FieldPostProcessing
            If e.Text = """" Then Throw New ValidationErrorException(""The invoice needs a total."", e.IndexField)
        End Sub");
            using (ImportLogin oLogin = new ImportLogin())
            {
                NetScript oHost = new NetScript();
                // The script is loaded for the Validation module, on a document of a new batch.
                oHost.LoadDocumentScript(NewDocument(oLogin, strDoc), strAssembly, ApplicationEnum.Validation, "Admin");
                string strMessage = "", strActiveField = "";

                // The handler trims and upper-cases " inv-42 " to "INV-42", and the call returns
                // true.
                Assert.True(oHost.TriggerFieldPostProcessing("Invoice Number", " inv-42 ", ref strMessage, ref strActiveField));
                Assert.Equal("INV-42", oHost.GetIndexFieldValue("Invoice Number", ""));
                // The empty Total makes the handler throw ValidationErrorException. The trigger
                // then returns false and passes out the exception's message and field name.
                Assert.False(oHost.TriggerFieldPostProcessing("Total", "", ref strMessage, ref strActiveField));
                Assert.Equal("The invoice needs a total.", strMessage);
                Assert.Equal("Total", strActiveField);
            }
        }

        [Fact]
        public void SetIndexFieldValueWritesTheDocumentsFieldAndGetReadsIt()
        {
            string strDoc = "Invoice" + Guid.NewGuid().ToString("N");
            // No lines are added, so only the generated variables connect the host to the index
            // fields.
            string strAssembly = BuildDocumentScript(strDoc, "");
            using (ImportLogin oLogin = new ImportLogin())
            {
                IDocument oDocument = NewDocument(oLogin, strDoc);
                NetScript oHost = new NetScript();
                oHost.LoadDocumentScript(oDocument, strAssembly, ApplicationEnum.Validation, "Admin");

                oHost.SetIndexFieldValue("Invoice Number", "INV-7");
                // SetIndexFieldValue writes through to the document's own index field, and a value
                // set on the document is what GetIndexFieldValue reads.
                Assert.Equal("INV-7", ((IndexFields)oDocument.IndexFields)["Invoice Number"].Value);
                ((IndexFields)oDocument.IndexFields)["Total"].Value = "12.50";
                Assert.Equal("12.50", oHost.GetIndexFieldValue("Total", "none"));
                // A field that the script declares no variable for gives the default.
                Assert.Equal("none", oHost.GetIndexFieldValue("Due Date", "none"));
            }
        }

        [Fact]
        public void UtilityFormatsAndValidatesValuesByType()
        {
            CultureInfo oCulture = Thread.CurrentThread.CurrentCulture;
            // The invariant culture makes ',' the group separator and '.' the decimal separator
            // for the values below. The finally block puts the thread's culture back.
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
            try
            {
                INetScriptUtility oUtility = new NetScriptUtility();
                string strValue = "1,234.5";
                // With precision 10 and scale 2, "1,234.5" loses its group separator and is padded
                // to two decimals.
                Assert.True(oUtility.FormatDecimal(ref strValue, 10, 2));
                Assert.Equal("1234.50", strValue);
                strValue = "2026-12-15";
                // The ISO-form date comes back in the invariant culture's month/day/year form.
                Assert.True(oUtility.FormatDate(ref strValue));
                Assert.Equal("12/15/2026", strValue);
                strValue = "12.345";
                // "12.345" has three decimals, more than the scale of 2 allows.
                Assert.False(oUtility.ValidateDecimal(ref strValue, 10, 2));
                strValue = "123456789.5";
                // "123456789.5" has nine integer digits, but precision 10 less scale 2 leaves room
                // for only eight.
                Assert.False(oUtility.ValidateDecimal(ref strValue, 10, 2));
                strValue = "40000";
                // 40000 is above the 16-bit maximum of 32767, yet it fits an integer.
                Assert.False(oUtility.ValidateSmallInteger(ref strValue));
                Assert.True(oUtility.ValidateInteger(ref strValue));
                strValue = "abcdef";
                // Six characters exceed the length of 5.
                Assert.False(oUtility.ValidateVarChar(ref strValue, 5));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = oCulture;
            }
        }

        [Fact]
        public void RecognitionScriptTakesTheRecognitionEvents()
        {
            string strName = "Zone" + Guid.NewGuid().ToString("N");
            string strFolder = Path.Combine(Server, "Recognition", strName);
            // The recognition script sits in a folder of its own under the server's Recognition
            // folder and is compiled without the generator.
            Directory.CreateDirectory(strFolder);
            // A recognition profile's script as the generator writes it, with the user's handlers.
            File.WriteAllText(Path.Combine(strFolder, strName + ".vb"), @"Imports Galtarix.AscentCapture.NetScripting
Namespace " + strName + @"
    Public Class " + strName + @"
        Inherits RecognitionScript
        Private Sub Loading(ByVal sender As Object, ByVal e As RecognitionLoadingEventArgs) Handles MyBase.BatchLoading
            e.ImageFileRequired = True
        End Sub
        Private Sub Before(ByVal sender As Object, ByVal e As PreRecognitionEventArgs) Handles MyBase.RecognitionPreProcessing
            If e.SearchText = ""PO"" Then e.Value = ""PO-"" & e.ImageFile : e.SaveAndSkip = True
        End Sub
        Private Sub After(ByVal sender As Object, ByVal e As PostRecognitionEventArgs) Handles MyBase.RecognitionPostProcessing
            e.Value = e.Value.Replace(""O"", ""0"") : e.Confidence = 100
        End Sub
    End Class
End Namespace");
            NetScript oHost = new NetScript();
            // Compile builds the script into a library, which LoadRecognitionScript then loads.
            oHost.LoadRecognitionScript(Compile(strFolder, strName, Path.Combine(strFolder, strName + ".vb")));

            bool bImageFileRequired = false;
            // The loading handler sets ImageFileRequired, which comes back by reference.
            oHost.TriggerRecognitionLoading(ref bImageFileRequired);
            Assert.True(bImageFileRequired);
            int nConfidence = 0, nHoriz = 0, nVert = 0;
            bool bSaveAndSkip = false;
            string strValue = "";
            // SearchText "PO" makes the handler set Value to "PO-" plus the image file name, here
            // "PO-page1", and set SaveAndSkip to true.
            oHost.TriggerRecognitionPreProcessing(ref nConfidence, "page1", ref nHoriz, ref nVert, ref bSaveAndSkip, "PO", ref strValue);
            Assert.True(bSaveAndSkip);
            Assert.Equal("PO-page1", strValue);
            strValue = "1O5";
            nConfidence = 40;
            // The post-processing handler replaces each letter O with a zero, so "1O5" becomes
            // "105", and raises the confidence from 40 to 100.
            oHost.TriggerRecognitionPostProcessing(ref nConfidence, "page1", ref nHoriz, ref nVert, "Total", ref strValue);
            Assert.Equal("105", strValue);
            Assert.Equal(100, nConfidence);
            // A recognition script has no index fields.
            Assert.Equal("none", oHost.GetIndexFieldValue("Total", "none"));
            oHost.TriggerRecognitionUnloading();
        }
    }
}
