/*
 * Logs into the Administration, makes a document class with one index field, has
 * NetScriptGenerator write its Visual Basic script and project, and checks the files written under
 * the server's AdminDB, Scripts folder.
 */
using System;
using System.IO;
using Galtarix.Capture.AdminModule.InteropServices;
using Xunit;

namespace Galtarix.AscentCapture.Scripting.NetScript.Tests
{
    /// <summary>Script generation as the Administration calls it.</summary>
    public class NetScriptGeneratorTests : ScriptServerSetup
    {
        [Fact]
        public void DocumentScriptProjectDeclaresEachIndexField()
        {
            // A GUID suffix keeps the class names unique across runs on the same server.
            string strDoc = "Invoice" + Guid.NewGuid().ToString("N");
            using (AdminLogin oLogin = new AdminLogin())
            {
                IAdminApplication oApp = oLogin.Login("Admin", "");
                oApp.CreateFieldType(strDoc + "Text");
                oApp.CreateDocumentClass(strDoc);
                DocumentClass oDocClass = (DocumentClass)((DocumentClasses)oApp.DocumentClasses)[strDoc];
                IFieldType oType = ((FieldTypes)oApp.FieldTypes)[strDoc + "Text"];
                oDocClass.CreateIndexField("Invoice Number", ref oType);

                // Script ID 0x2A names the folder as eight lowercase hex digits, "0000002a", and
                // the script name "Invoice Script" becomes the subfolder "Invoice_Script".
                new NetScriptGenerator().GenerateDocumentScript(oApp, strDoc, strDoc, "Invoice Script", 0x2A);
            }

            string strFolder = Path.Combine(Server, "AdminDB", "Scripts", "0000002a", "Invoice_Script");
            string strSource = File.ReadAllText(Path.Combine(strFolder, strDoc + ".vb"));
            Assert.Contains("Inherits DocumentValidationScript", strSource);
            // The field name keeps its space in the attribute, while its variable name has an
            // underscore in place of the space.
            Assert.Contains("<IndexFieldVariableAttribute(\"Invoice Number\")>", strSource);
            Assert.Contains("Dim WithEvents Invoice_Number As FieldScript", strSource);
            string strProject = File.ReadAllText(Path.Combine(strFolder, strDoc + ".vbproj"));
            Assert.Contains("<AssemblyName>" + strDoc + "</AssemblyName>", strProject);
            // The class name fills in the assembly name, and no '%' may remain anywhere in the
            // project.
            Assert.DoesNotContain("%", strProject);
        }
    }
}
