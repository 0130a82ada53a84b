// Stand-in for the native release processor coclass: hands each document of the batch, as the release data of
// the ReleaseLib stand-in, to the release script that the batch class names by ProgId (OpenScript, ReleaseDoc,
// CloseScript; one script per document class) and raises the events.
namespace Galtarix.AscRApp {
    using System;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using System.Xml.Linq;
    using Galtarix.Ascent;
    using Galtarix.ReleaseLib;

    /// <summary>
    /// Marks each released document with Pid, so running the same batch again skips documents
    /// already released and retries only the rest.
    /// </summary>
    public class ReleaseProcessorClass : BatchProcessor, ReleaseProcessor {
        private const int Pid = 7;
        private readonly IReleaseProcessorEvents_Event m_events;

        public ReleaseProcessorClass() : base(Pid, typeof(IReleaseProcessorEvents)) {
            // The provider is given this object and backs every public event below; Raise instead
            // calls the sinks that Sinks returns.
            this.m_events = new IReleaseProcessorEvents_EventProvider(this);
        }

        protected override BatchCloseState Process(Batch batch) {
            // One flag shared by reference across every event of this run; a handler that sets it
            // true stops the loop at the next document, which returns Suspended.
            bool suspend = false;
            bool failed = false;
            this.Raise(s => s.AfterBatchOpened(batch, ref suspend));
            // Not checked until a pending document is handled, so an empty ProgId fails each
            // pending document with DocError and ends the batch as Error, while a batch whose
            // documents are all done still ends as Done.
            string progId = batch.BatchClass.ReleaseScript;
            // One opened script, with its release data, per document class.
            var scripts = new Dictionary<string, Tuple<object, ReleaseData, BatchClassFile>>();
            try {
                foreach (KCDocument document in batch.Documents) {
                    // Returning inside the try still runs the finally, so every opened script gets
                    // CloseScript, but BeforeBatchClosed is not raised on this path.
                    if (suspend) {
                        return BatchCloseState.Suspended;
                    }
                    bool completed = document.IsDoneBy(Pid);
                    this.Raise(s => s.AfterDocumentOpened(document, completed, ref suspend));
                    if (completed) {
                        continue;
                    }
                    try {
                        if (string.IsNullOrEmpty(progId)) {
                            throw new InvalidOperationException("No release script is set up for batch class '" + batch.BatchClass.Name + "'.");
                        }
                        string docClass = document.DocumentClass.Name;
                        // Parsed again for each document, so it holds the batch XML as it stands
                        // after earlier documents were handled.
                        XElement batchData = XElement.Parse(batch.Element.OuterXml);
                        XElement documentData = DocumentData(batch, document);
                        // The first document of a class creates the script, gives it the
                        // ReleaseData and opens it; later documents of that class reuse both and
                        // only swap the document in through SetDocument.
                        if (!scripts.TryGetValue(docClass, out Tuple<object, ReleaseData, BatchClassFile> opened)) {
                            ReleaseSetupData setup = ReleaseSetup(batch, docClass, progId);
                            ReleaseData data = new ReleaseData(setup, batchData, documentData);
                            opened = Tuple.Create(CreateObject(progId), data, setup.File);
                            opened.Item1.GetType().InvokeMember("DocumentData", BindingFlags.SetProperty, null, opened.Item1, new object[] { data });
                            // Stored before OpenScript so the finally closes it even when
                            // OpenScript throws or reports failure; later documents of the class
                            // then go straight to ReleaseDoc.
                            scripts.Add(docClass, opened);
                            CheckResult(Call(opened.Item1, "OpenScript"), "OpenScript");
                        }
                        else {
                            opened.Item2.SetDocument(batchData, documentData);
                        }
                        BatchClassFile setupFile = opened.Item3;
                        int messages = setupFile.Messages.Count + setupFile.ErrorLog.Count;
                        object result = Call(opened.Item1, "ReleaseDoc");
                        // What the script reported through SendMessage and LogError.
                        foreach (string line in setupFile.Messages.Concat(setupFile.ErrorLog).Skip(messages)) {
                            // Raised before the result is checked, so the script's messages reach
                            // handlers even when ReleaseDoc reports failure.
                            this.Raise(s => s.Message(line, ref suspend));
                        }
                        CheckResult(result, "ReleaseDoc");
                        // Marked and saved after each success, so a later failure or suspend
                        // leaves it in place and a rerun skips this document.
                        document.SetDoneBy(Pid);
                        batch.Save();
                        string message = progId;
                        this.Raise(s => s.AfterDocumentReleased(document, message, ref suspend));
                    }
                    catch (Exception ex) {
                        failed = true;
                        // InvokeMember wraps an exception thrown inside the script in
                        // TargetInvocationException, so the inner message is the script's own.
                        string message = (ex is TargetInvocationException && ex.InnerException != null) ? ex.InnerException.Message : ex.Message;
                        // Overwritten for each failed document, so it holds the last failure, for
                        // example "Document #3: OpenScript returned 1."; the loop then goes on to
                        // the next document.
                        batch.ErrorText = "Document #" + document.Index + ": " + message;
                        this.Raise(s => s.DocError(document, message, ref suspend));
                    }
                }
            }
            finally {
                // Runs on normal end, on Suspended and when an exception escapes the loop, closing
                // each opened script once; CloseScript's result is not checked.
                foreach (Tuple<object, ReleaseData, BatchClassFile> opened in scripts.Values) {
                    Call(opened.Item1, "CloseScript");
                }
            }
            this.Raise(s => s.BeforeBatchClosed(batch, ref suspend));
            return failed ? BatchCloseState.Error : BatchCloseState.Done;
        }

        /// <summary>
        /// The release setup of the document class in the batch class file that the batch class names
        /// (File, beside the batch): the document class's first setup, else the one named after the ProgId.
        /// </summary>
        private static ReleaseSetupData ReleaseSetup(Batch batch, string docClass, string progId) {
            string fileName = batch.BatchClass.Element.GetAttribute("File");
            if (string.IsNullOrEmpty(fileName)) {
                throw new InvalidOperationException("Batch class '" + batch.BatchClass.Name + "' names no release setup file.");
            }
            // Resolved beside the batch folder, not inside it: a Folder of D:\B\17 with File
            // setup.xml gives D:\B\setup.xml. Each document class loads its own BatchClassFile, so
            // each script's Messages and ErrorLog stay apart.
            var file = new BatchClassFile(Path.Combine(Path.GetDirectoryName(batch.Folder), fileName));
            string setupName = BatchClassFile.Attr(file.DocumentClass(docClass).Element("ReleaseSetup"), "Name", progId);
            return new ReleaseSetupData(file, docClass, setupName);
        }

        /// <summary>
        /// The document as the release data reads it: its ID (DocID), its pages' image files and its OCR full
        /// text file by full path, its index values as they are.
        /// </summary>
        private static XElement DocumentData(Batch batch, KCDocument document) {
            // Works on a parsed copy, so the attributes added here never reach the document's own
            // XML.
            XElement data = XElement.Parse(document.Element.OuterXml);
            if (data.Attribute("ID") == null) {
                data.SetAttributeValue("ID", (string)data.Attribute("DocID"));
            }
            foreach (XElement page in data.Elements("Page")) {
                // A page without ImageFile gets the batch folder itself as its File.
                page.SetAttributeValue("File", Path.Combine(batch.Folder, (string)page.Attribute("ImageFile") ?? string.Empty));
            }
            // Added as stored, not combined with the batch folder as the page images are.
            string fullText = document.GetValue("FullTextFile");
            if (!string.IsNullOrEmpty(fullText)) {
                data.Add(new XElement("TextFile", new XAttribute("File", fullText)));
            }
            return data;
        }

        /// <summary>
        /// Creates the class whose ProgId attribute names progId, from the assemblies in the program's folder.
        /// </summary>
        private static object CreateObject(string progId) {
            // DLLs are loaded in the order GetFiles returns them and the first type with a
            // matching ProgId, compared without case, wins; Activator needs it to have a public
            // parameterless constructor.
            foreach (string file in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")) {
                Type[] types;
                try {
                    types = Assembly.LoadFrom(file).GetTypes();
                }
                catch (Exception ex) when (ex is BadImageFormatException || ex is ReflectionTypeLoadException || ex is FileLoadException) {
                    // Files that are not loadable assemblies, or whose types fail to load, are
                    // skipped; other exceptions reach the document's catch in Process.
                    continue;
                }
                Type type = types.FirstOrDefault(t => t.GetCustomAttributes(typeof(ProgIdAttribute), false)
                    .Cast<ProgIdAttribute>().Any(a => string.Equals(a.Value, progId, StringComparison.OrdinalIgnoreCase)));
                if (type != null) {
                    return Activator.CreateInstance(type);
                }
            }
            // Thrown before the script is stored, so each pending document of that class searches
            // again and fails the same way.
            throw new COMException("Cannot create the release script '" + progId + "'.", E_FAIL);
        }

        private static object Call(object script, string method) {
            // Calls the public method with no arguments; a void method gives null, which
            // CheckResult accepts.
            return script.GetType().InvokeMember(method, BindingFlags.InvokeMethod, null, script, null);
        }

        /// <summary>A script method returns KFX_REL_SUCCESS (0) when it worked.</summary>
        private static void CheckResult(object result, string method) {
            // Convert.ToInt32 takes any numeric type or numeric string, so 0 and "0" both pass; a
            // non-numeric string throws FormatException, which also fails the document.
            if (result != null && Convert.ToInt32(result) != (int)KfxReturnValue.KFX_REL_SUCCESS) {
                throw new COMException(method + " returned " + result + ".", E_FAIL);
            }
        }

        private delegate void SinkCall(IReleaseProcessorEvents sink);

        /// <summary>
        /// Calls the sinks in the order Sinks yields them; an exception from one skips the rest
        /// and, when raised inside the per-document try, fails that document.
        /// </summary>
        private void Raise(SinkCall call) {
            foreach (IReleaseProcessorEvents sink in this.Sinks<IReleaseProcessorEvents>()) {
                call(sink);
            }
        }

        /// <summary>
        /// Each public event forwards to the provider, whose accessors route to its add_ and
        /// remove_ methods.
        /// </summary>
        public event IReleaseProcessorEvents_AfterBatchOpenedEventHandler AfterBatchOpened { add { this.m_events.AfterBatchOpened += value; } remove { this.m_events.AfterBatchOpened -= value; } }
        public event IReleaseProcessorEvents_BeforeBatchClosedEventHandler BeforeBatchClosed { add { this.m_events.BeforeBatchClosed += value; } remove { this.m_events.BeforeBatchClosed -= value; } }
        public event IReleaseProcessorEvents_AfterDocumentOpenedEventHandler AfterDocumentOpened { add { this.m_events.AfterDocumentOpened += value; } remove { this.m_events.AfterDocumentOpened -= value; } }
        public event IReleaseProcessorEvents_AfterDocumentReleasedEventHandler AfterDocumentReleased { add { this.m_events.AfterDocumentReleased += value; } remove { this.m_events.AfterDocumentReleased -= value; } }
        public event IReleaseProcessorEvents_ErrorEventHandler Error { add { this.m_events.Error += value; } remove { this.m_events.Error -= value; } }
        public event IReleaseProcessorEvents_DocErrorEventHandler DocError { add { this.m_events.DocError += value; } remove { this.m_events.DocError -= value; } }
        public event IReleaseProcessorEvents_MessageEventHandler Message { add { this.m_events.Message += value; } remove { this.m_events.Message -= value; } }
        public event IReleaseProcessorEvents_WaitingEventHandler Waiting { add { this.m_events.Waiting += value; } remove { this.m_events.Waiting -= value; } }
        public event IReleaseProcessorEvents_AfterDocumentQueuedEventHandler AfterDocumentQueued { add { this.m_events.AfterDocumentQueued += value; } remove { this.m_events.AfterDocumentQueued -= value; } }
        public event IReleaseProcessorEvents_RestartEventHandler Restart { add { this.m_events.Restart += value; } remove { this.m_events.Restart -= value; } }
    }
}
