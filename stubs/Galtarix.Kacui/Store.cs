// Stand-in for the native engine's state: the batch classes set up in Administration and the batches that the modules
// create and process. A process works on its copy of the setup, read from the suite's database at each login and written
// back at each change; a batch is read when a module opens it and written when it closes (Catalog).
using System;
using System.Collections.Generic;

namespace Galtarix.Kacui
{
    /// <summary>An engine object: a name, and the settings written to it that the stand-in keeps as given.</summary>
    public class Node
    {
        public string Name = "";
        public string Description = "";
        public readonly Dictionary<string, object> Settings = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
    }

    public class FieldTypeDef : Node
    {
        public readonly List<string> SuggestedValues = new List<string>();
    }

    public class IndexFieldDef : Node
    {
        public FieldTypeDef FieldType;
    }

    public class FormTypeDef : Node
    {
        public DocumentClassDef DocumentClass;
    }

    public class DocumentClassDef : Node
    {
        public readonly List<IndexFieldDef> IndexFields = new List<IndexFieldDef>();
        public readonly List<FormTypeDef> FormTypes = new List<FormTypeDef>();
    }

    public class FolderClassDef : Node
    {
        public readonly List<IndexFieldDef> IndexFields = new List<IndexFieldDef>();
    }

    public class BatchClassDef : Node
    {
        public int ID;
        public bool Published;
        public DateTime PublishTime;
        public readonly List<DocumentClassDef> DocumentClasses = new List<DocumentClassDef>();
        public readonly List<FolderClassDef> FolderClasses = new List<FolderClassDef>();
        public readonly List<IndexFieldDef> BatchFields = new List<IndexFieldDef>();
        public readonly List<Node> Users = new List<Node>();
        public readonly List<Node> Groups = new List<Node>();
        public readonly List<Node> PublishErrors = new List<Node>();
        /// <summary>The queues (processes) that the batches go through, in order.</summary>
        public readonly List<Node> Queues = new List<Node>();

        public IEnumerable<FormTypeDef> FormTypes
        {
            get
            {
                foreach (DocumentClassDef d in DocumentClasses)
                    foreach (FormTypeDef f in d.FormTypes)
                        yield return f;
            }
        }
    }

    /// <summary>An index field or batch field of a batch object, with its value.</summary>
    public class FieldValue : Node
    {
        public IndexFieldDef Def;
        public string Value = "";
    }

    public class PageData : Node
    {
        public int ID;
        /// <summary>The page's ImageID in the database; 0 until it is first written.</summary>
        public int StoredID;
        public string FileName = "";
        public BatchData Batch;
        public DocumentData Document;
    }

    public class DocumentData : Node
    {
        public int ID;
        /// <summary>The document's DocID in the database; 0 until it is first written.</summary>
        public int StoredID;
        public BatchData Batch;
        public FormTypeDef FormType;
        public FolderData Folder;
        public readonly List<PageData> Pages = new List<PageData>();
        public readonly List<FieldValue> IndexFields = new List<FieldValue>();
    }

    public class FolderData : Node
    {
        public int ID;
        public BatchData Batch;
        public FolderClassDef FolderClass;
        public FolderData Parent;
        public readonly List<DocumentData> Documents = new List<DocumentData>();
        public readonly List<FolderData> Folders = new List<FolderData>();
        public readonly List<FieldValue> IndexFields = new List<FieldValue>();
    }

    public class BatchData : Node
    {
        public int ID;
        public string Guid = System.Guid.NewGuid().ToString("B").ToUpperInvariant();
        public BatchClassDef BatchClass;
        public int State = Store.StateReady;
        public int Priority;
        public DateTime CreateTime = DateTime.Now;
        public string StationID = "";
        public string ErrorText = "";
        public int NextObjectID = 1;
        public readonly List<DocumentData> Documents = new List<DocumentData>();
        public readonly List<PageData> LoosePages = new List<PageData>();
        public readonly List<FolderData> Folders = new List<FolderData>();
        public readonly List<FieldValue> BatchFields = new List<FieldValue>();

        /// <summary>Every page of the batch, loose and in documents.</summary>
        public IEnumerable<PageData> AllPages
        {
            get
            {
                foreach (PageData p in LoosePages)
                    yield return p;
                foreach (DocumentData d in Documents)
                    foreach (PageData p in d.Pages)
                        yield return p;
            }
        }
    }

    /// <summary>The engine's state: one per process.</summary>
    public class Store
    {
        // The batch states as the module APIs number them.
        public const int StateReady = 0x2;
        public const int StateInProgress = 0x4;
        public const int StateSuspended = 0x8;
        public const int StateError = 0x20;

        public static Store Current { get; internal set; } = new Store();

        public readonly List<BatchClassDef> BatchClasses = new List<BatchClassDef>();
        public readonly List<DocumentClassDef> DocumentClasses = new List<DocumentClassDef>();
        public readonly List<FolderClassDef> FolderClasses = new List<FolderClassDef>();
        public readonly List<FieldTypeDef> FieldTypes = new List<FieldTypeDef>();
        public readonly List<Node> Users = new List<Node>();
        public readonly List<Node> Groups = new List<Node>();
        /// <summary>The errors that the modules logged, as "module: message" lines.</summary>
        public readonly List<string> ErrorLog = new List<string>();
        public int NextBatchClassID = 1;

        public static T Find<T>(IEnumerable<T> items, string name) where T : Node
        {
            foreach (T item in items)
                if (string.Equals(item.Name, name, StringComparison.OrdinalIgnoreCase))
                    return item;
            return null;
        }

        /// <summary>LogError(Err1, Err2, Err3, ErrorMessage, CodeModule, LineNumber) from slot 2 on.</summary>
        public static void LogError(object[] args)
        {
            string line = string.Format("{0}: {1} ({2} {3} {4}, line {5})", args[6], args[5], args[2], args[3], args[4], args[7]);
            lock (Current.ErrorLog)
                Current.ErrorLog.Add(line);
            System.Diagnostics.Trace.WriteLine(line, "Galtarix.Kacui");
        }

        public static FieldValue NewValue(IndexFieldDef def)
        {
            return new FieldValue { Def = def, Name = def.Name };
        }
    }
}
