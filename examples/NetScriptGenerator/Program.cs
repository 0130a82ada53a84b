// Example of the Administration's part for the script generator: the document class is set up through the admin API
// (the engine stand-in keeps it in memory), then NetScriptGenerator writes its script project as Administration asks.
using System;
using Galtarix.Capture.AdminModule.InteropServices;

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
                oApp.CreateFieldType("Text");
                oApp.CreateDocumentClass(args[0]);
                DocumentClass oDocClass = (DocumentClass)((DocumentClasses)oApp.DocumentClasses)[args[0]];
                IFieldType oType = ((FieldTypes)oApp.FieldTypes)["Text"];
                for (int i = 1; i < args.Length; i++)
                    oDocClass.CreateIndexField(args[i], ref oType);

                new NetScriptGenerator().GenerateDocumentScript(oApp, args[0], args[0], args[0] + " Script", 1);
            }
            Console.WriteLine("Generated the script project of {0} under <ServerPath>/AdminDB/Scripts/00000001", args[0]);
            return 0;
        }
    }
}
