// Stand-in for the native runtime object model: batch, batch class, document, form type and page objects, read from the suite's database.
using System.Collections.Generic;
using System.Xml;

namespace Galtarix.Ascent
{
    public interface IBatchClass { string Name { get; } }
    public interface IDocumentClass { string Name { get; } }
    public interface IFormType { string Name { get; } DocumentClass DocumentClass { get; } bool RegisterAllPages { get; } }

    public interface IBatch
    {
        int ID { get; }
        string Name { get; }
        BatchClass BatchClass { get; }
        int DocumentCount { get; }
        int TotalDocumentPageCount { get; }
        int LoosePageCount { get; }
    }

    public interface IKCDocument
    {
        int Index { get; }
        int PageCount { get; }
        DocumentClass DocumentClass { get; }
        FormType FormType { get; }
        bool Identified { get; }
    }

    /// <summary>A module that processes the batches waiting in its queue.</summary>
    public interface IBatchProcessor
    {
        bool ProcessBatch(Session Session, int BatchID);
        bool ProcessNextBatch(Session Session);
    }

    public class BatchClass : IBatchClass
    {
        public readonly XmlElement Element;
        internal BatchClass(XmlElement element) { Element = element; }
        public string Name => Element.GetAttribute("Name");
        /// <summary>ProgId of the release script set up for the batch class, empty when none.</summary>
        public string ReleaseScript => Element.GetAttribute("ReleaseScript");
    }

    public class DocumentClass : IDocumentClass
    {
        public DocumentClass(string name) { Name = name; }
        public string Name { get; }
    }

    public class FormType : IFormType
    {
        public readonly XmlElement Element;
        internal FormType(XmlElement element) { Element = element; }
        public string Name => Element.GetAttribute("Name");
        public DocumentClass DocumentClass => new DocumentClass(Element.GetAttribute("DocumentClass"));
        public bool RegisterAllPages => Element.GetAttribute("RegisterAllPages") == "true";
    }

    public class Page
    {
        public readonly XmlElement Element;
        internal Page(XmlElement element, int documentIndex) { Element = element; DocumentIndex = documentIndex; }
        /// <summary>1-based position of the page in its document.</summary>
        public int DocumentIndex { get; }
        public string ImageFile => Element.GetAttribute("ImageFile");
    }

    public class KCDocument : IKCDocument
    {
        public readonly XmlElement Element;
        private readonly Batch m_batch;

        internal KCDocument(Batch batch, XmlElement element, int index)
        {
            m_batch = batch;
            Element = element;
            Index = index;
        }

        public Batch Batch => m_batch;
        public int Index { get; }
        public int PageCount => Pages.Count;

        public List<Page> Pages
        {
            get
            {
                var pages = new List<Page>();
                foreach (XmlElement e in Element.SelectNodes("Page"))
                    pages.Add(new Page(e, pages.Count + 1));
                return pages;
            }
        }

        public FormType FormType
        {
            get
            {
                var e = (XmlElement)m_batch.Element.SelectSingleNode(
                    "BatchClass/FormType[@Name=" + XPathLiteral(Element.GetAttribute("FormType")) + "]");
                return e == null ? null : new FormType(e);
            }
            set { Element.SetAttribute("FormType", value == null ? "" : value.Name); }
        }

        public DocumentClass DocumentClass => FormType == null ? new DocumentClass("") : FormType.DocumentClass;
        public bool Identified => FormType != null;

        /// <summary>True when the module with this process ID has already processed the document.</summary>
        public bool IsDoneBy(int pid) => (" " + Element.GetAttribute("Done") + " ").Contains(" " + pid + " ");

        public void SetDoneBy(int pid)
        {
            if (!IsDoneBy(pid))
                Element.SetAttribute("Done", (Element.GetAttribute("Done") + " " + pid).Trim());
        }

        /// <summary>A value the module stores on the document (full text file, confidence, release note).</summary>
        public void SetValue(string name, string value) => Element.SetAttribute(name, value);
        public string GetValue(string name) => Element.GetAttribute(name);

        internal static string XPathLiteral(string s) => s.Contains("'") ? "\"" + s + "\"" : "'" + s + "'";
    }

    public class Batch : IBatch
    {
        internal readonly XmlDocument Xml;

        internal Batch(XmlDocument xml)
        {
            Xml = xml;
        }

        public XmlElement Element => Xml.DocumentElement;
        public int ID => int.Parse(Element.GetAttribute("ID"));
        public string Name => Element.GetAttribute("Name");
        public BatchClass BatchClass => new BatchClass((XmlElement)Element.SelectSingleNode("BatchClass"));
        public int DocumentCount => Element.SelectNodes("Document").Count;
        public int TotalDocumentPageCount => Element.SelectNodes("Document/Page").Count;
        public int LoosePageCount => Element.SelectNodes("Page").Count;

        /// <summary>Folder of the batch's images and of the files that modules write for it (the runtime's batch image folder).</summary>
        public string Folder => System.IO.Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath ?? "", "Images", ID.ToString("X8"));

        public List<KCDocument> Documents
        {
            get
            {
                var docs = new List<KCDocument>();
                foreach (XmlElement e in Element.SelectNodes("Document"))
                    docs.Add(new KCDocument(this, e, docs.Count + 1));
                return docs;
            }
        }

        public List<FormType> FormTypes
        {
            get
            {
                var list = new List<FormType>();
                foreach (XmlElement e in Element.SelectNodes("BatchClass/FormType"))
                    list.Add(new FormType(e));
                return list;
            }
        }

        /// <summary>Why the module's processor failed on the batch; written to its catalog row when it is closed in error.</summary>
        public string ErrorText { get; set; }

        /// <summary>Writes the state of the batch's documents back to the suite's database.</summary>
        public void Save() => Session.Save(this);
    }
}
