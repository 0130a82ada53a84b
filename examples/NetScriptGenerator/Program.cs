// Example of the Administration's part for the script generator: the document class is set up through the admin API
// (the engine stand-in keeps it in the suite database), then NetScriptGenerator writes its script project as Administration asks.
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Galtarix.Capture.AdminModule.InteropServices;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.AscentCapture.Scripting.NetScript.Example
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: NetScriptGeneratorExample <document class> <index field> [index field ...]");
                return 2;
            }
            using (AdminLogin oLogin = new AdminLogin())
            {
                IAdminApplication oApp = oLogin.Login("Admin", "");
                // What an earlier run set up stays in the suite database and is taken as it is.
                if (!Has<IFieldType>(oApp.FieldTypes, "Text", t => t.Name))
                    oApp.CreateFieldType("Text");
                if (!Has<IDocumentClass>(oApp.DocumentClasses, args[0], d => d.Name))
                    oApp.CreateDocumentClass(args[0]);
                DocumentClass oDocClass = (DocumentClass)((DocumentClasses)oApp.DocumentClasses)[args[0]];
                IFieldType oType = ((FieldTypes)oApp.FieldTypes)["Text"];
                for (int i = 1; i < args.Length; i++)
                    if (!Has<IIndexField>(oDocClass.IndexFields, args[i], f => f.Name))
                        oDocClass.CreateIndexField(args[i], ref oType);

                // Administration writes a script project anew: the one an earlier run wrote goes first.
                string strFolder = Path.Combine(AscentInfo.ServerPath, "AdminDB", "Scripts", "00000001", Regex.Replace(args[0] + " Script", @"\W", "_"));
                if (Directory.Exists(strFolder))
                    Directory.Delete(strFolder, true);
                new NetScriptGenerator().GenerateDocumentScript(oApp, args[0], args[0], args[0] + " Script", 1);
            }
            Console.WriteLine("Generated the script project of {0} under <ServerPath>/AdminDB/Scripts/00000001", args[0]);
            return 0;
        }

        /// <summary>Whether a collection of the admin API holds an item of that name.</summary>
        private static bool Has<T>(object oItems, string strName, Func<T, string> fnName)
        {
            return ((IEnumerable)oItems).Cast<T>().Any(o => string.Equals(fnName(o), strName, StringComparison.OrdinalIgnoreCase));
        }
    }
}
