// A custom module, a program outside the suite: as an import module it makes a batch through the Capture-module API
// (040) from image files and closes it; as a processing module it logs in through the custom-module runtime (006), opens
// the next batch of its queue, changes an index value through the batch's ACData tree (042) and closes the batch to the
// next queue. "setup" does the Administration's part: it registers the module in the installation's processes and
// publishes a batch class through the Administration API (041) whose batches go Scan, the module, Export.
using System;
using System.Linq;
using Galtarix.Capture.SDK.CustomModule;
using Galtarix.Capture.SDK.Data;
using Galtarix.IKdoLib;
using Admin = Galtarix.Capture.AdminModule.InteropServices;
using CaptureModule = Galtarix.Capture.CaptureModule.InteropServices;

namespace Galtarix.CustomModule.Example
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            // FirstOrDefault gives null for no arguments, so an empty command line reaches the
            // usage text.
            string command = args.FirstOrDefault();
            // Each command demands its own argument count: setup takes exactly five after the
            // command, process three, and import at least one image after class and form type;
            // anything else prints usage and returns 2.
            if (command == "setup" && args.Length == 6)
                return Setup(args[1], args[2], args[3], args[4], args[5]);
            // Skip(3) keeps every argument after the form type as an image file, so "import
            // Invoices Form1 a.tif b.tif" imports two files.
            if (command == "import" && args.Length >= 4)
                return Import(args[1], args[2], args.Skip(3).ToArray());
            if (command == "process" && args.Length == 4)
                return Process(args[1], args[2], args[3]);
            Console.Error.WriteLine("usage: CustomModuleExample setup <module unique ID> <module name> <batch class> <form type> <index field>");
            Console.Error.WriteLine("       CustomModuleExample import <batch class> <form type> <image file>...");
            Console.Error.WriteLine("       CustomModuleExample process <module unique ID> <index field> <new value>");
            return 2;
        }

        private static int Setup(string uniqueID, string moduleName, string batchClass, string formType, string indexField)
        {
            // The installation database is opened directly to add the process row, and it is
            // closed in the finally block even if a step throws.
            KdoDatabase db = new KdoDatabaseClass();
            db.Open();
            try
            {
                KdoCommand find = db.GetNewCommand("procGetProcessID", CommandType.NamedQuery);
                find.AddParameter("strUniqueID", uniqueID);
                // A Processes row is added only when the named query finds no row for the unique
                // ID, so running setup twice does not add the module again.
                if (find.OpenRecordset().EOF)
                {
                    KdoRecordset processes = db.OpenTable("Processes");
                    processes.AddNew();
                    processes.set_FieldValue("Name", moduleName);
                    processes.set_FieldValue("UniqueID", uniqueID);
                    processes.set_FieldValue("Custom", true);
                    processes.Update();
                    // The installation's own process is its original process.
                    KdoCommand own = db.GetNewCommand("UPDATE Processes SET OriginalProcessID = ProcessID WHERE UniqueID = @strUniqueID", CommandType.Text);
                    own.AddParameter("strUniqueID", uniqueID);
                    // Runs after Update so that the new row's ProcessID exists to be copied.
                    own.Execute(false);
                }
            }
            finally
            {
                db.Close();
            }
            using (var login = new Admin.AdminLogin())
            {
                // Logs in to the Administration API as the current Windows user with an empty
                // password.
                Admin.IAdminApplication app = login.Login(Environment.UserName, "");
                // The field type is named after the index field plus " Text" and is created only
                // when no type of that name exists, compared without case; for index field
                // "Amount" it is "Amount Text".
                if (!((Admin.FieldTypes)app.FieldTypes).Cast<Admin.IFieldType>().Any(t => string.Equals(t.Name, indexField + " Text", StringComparison.OrdinalIgnoreCase)))
                    app.CreateFieldType(indexField + " Text");
                // The document class is created without a check, then fetched back by the same
                // name to add the index field and form type.
                app.CreateDocumentClass(batchClass + " Document");
                var doc = (Admin.DocumentClass)((Admin.DocumentClasses)app.DocumentClasses)[batchClass + " Document"];
                Admin.IFieldType text = ((Admin.FieldTypes)app.FieldTypes)[indexField + " Text"];
                doc.CreateIndexField(indexField, ref text);
                doc.CreateFormType(formType);
                app.CreateBatchClass(batchClass);
                var bc = (Admin.BatchClass)((Admin.BatchClasses)app.BatchClasses)[batchClass];
                Admin.IDocumentClass docClass = doc;
                // Passed through an IDocumentClass variable because the call takes it by ref.
                bc.InsertDocumentClass(ref docClass);
                // Starts as null for Scan; each later queue is assigned with the one before it,
                // giving Scan, the module, then Export.
                Admin.IQueue previous = null;
                foreach (string queue in new[] { "Scan", moduleName, "Export" })
                {
                    // The module's queue is looked up by moduleName, the name written to the
                    // Processes row above.
                    Admin.IQueue q = ((Admin.Queues)app.Queues)[queue];
                    bc.AssignQueue(ref q, ref previous);
                    previous = q;
                }
                bc.Publish();
                // Publish errors go to standard error; the exit code follows PublishStatus alone:
                // 0 when published, 1 when not.
                foreach (object error in bc.PublishErrors)
                    Console.Error.WriteLine(error);
                Console.WriteLine("Batch class {0} {1}published.", batchClass, bc.PublishStatus ? "" : "not ");
                return bc.PublishStatus ? 0 : 1;
            }
        }

        /// <summary>One document of the form type per image file.</summary>
        private static int Import(string batchClass, string formType, string[] images)
        {
            using (var login = new CaptureModule.ImportLogin())
            {
                // Logs in to the Capture-module API as the current Windows user with an empty
                // password.
                CaptureModule.IApplication app = login.Login(Environment.UserName, "");
                CaptureModule.IBatchClass bc = ((CaptureModule.BatchClasses)app.BatchClasses)[batchClass];
                CaptureModule.IBatch batch = app.CreateBatch(ref bc, "");
                // last and end start as null and are passed by ref to every call; nothing in the
                // loop reassigns them.
                CaptureModule.IDocument last = null;
                CaptureModule.IPage end = null;
                foreach (string image in images)
                {
                    // Each image file gets a new document, whose form type is looked up by name
                    // for every file.
                    CaptureModule.IDocument doc = batch.CreateDocument(ref last);
                    doc.FormType = ((CaptureModule.FormTypes)batch.FormTypes)[formType];
                    // Every page ImportFile returns for the file moves into that file's document.
                    foreach (CaptureModule.IPage page in batch.ImportFile(image))
                        page.MoveToDocument(ref doc, ref end);
                }
                Console.WriteLine("Batch {0} (ID {1}): {2} documents.", batch.Name, batch.ExternalID, batch.DocumentCount);
                // The batch is closed inside the using block, before the login is disposed; the
                // exit code is 0 whenever no exception escapes.
                app.CloseBatch();
            }
            return 0;
        }

        private static int Process(string uniqueID, string indexField, string value)
        {
            ILogin2 login = new Galtarix.Capture.DBLite.Login2();
            login.Login();
            // The module's unique ID is validated here, before login.ProcessID is read for the
            // queue below.
            login.ValidateUser(uniqueID, false);
            try
            {
                // A null batch means none is waiting; that path returns 1 but still logs out
                // through finally.
                IBatch batch = login.RuntimeSession.NextBatchGet(login.ProcessID);
                if (batch == null)
                {
                    Console.WriteLine("No batch waits for {0}.", uniqueID);
                    return 1;
                }
                // ACData element 0 of the batch is read, and its Batch child is the root from
                // which documents are found.
                IACDataElement root = batch.ExtractRuntimeACDataElement(0).FindChildElementByName("Batch");
                foreach (IACDataElement doc in root.FindChildElementByName("Documents").FindChildElementsByName("Document"))
                {
                    // Within each document, the IndexField whose Name attribute equals the
                    // argument is searched for; documents without that field are skipped.
                    IACDataElement field = doc.FindChildElementByName("IndexFields").FindChildElementByAttribute("IndexField", "Name", indexField);
                    if (field == null)
                        continue;
                    // Prints the old and new value before the change, for example "document 1:
                    // Amount '' -> '42'".
                    Console.WriteLine("Batch {0}, document {1}: {2} '{3}' -> '{4}'", batch.Name, doc["OrderNumber"], indexField, field["Value"], value);
                    field["Value"] = value;
                }
                // Closes the batch as ready to the next queue, which after setup is Export; the
                // changed values are set before this call.
                batch.BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "");
                return 0;
            }
            finally
            {
                // Runs on every path out of the try, including the no-batch return and exceptions.
                login.Logout();
            }
        }
    }
}
