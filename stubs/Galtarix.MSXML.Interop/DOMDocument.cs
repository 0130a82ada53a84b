// Stand-in for the MSXML COM interop (DOMDocument, IXMLDOMNode, ...): the members the parts call, over System.Xml.
using System;
using System.Collections;
using System.Xml;

namespace Galtarix.MSXML.Interop
{
    public enum tagDOMNodeType
    {
        NODE_INVALID = 0,
        NODE_ELEMENT = 1,
        NODE_ATTRIBUTE = 2,
        NODE_TEXT = 3
    }

    public interface IXMLDOMParseError
    {
        int errorCode { get; }
        string reason { get; }
        int line { get; }
    }

    public interface IXMLDOMNodeList : IEnumerable
    {
        int length { get; }
        IXMLDOMNode this[int index] { get; }
    }

    public interface IXMLDOMNamedNodeMap
    {
        IXMLDOMNode getNamedItem(string name);
        IXMLDOMNode setNamedItem(IXMLDOMNode newItem);
    }

    public interface IXMLDOMNode
    {
        string nodeName { get; }
        object nodeValue { get; set; }
        string text { get; set; }
        IXMLDOMNamedNodeMap attributes { get; }
        IXMLDOMNodeList childNodes { get; }
        bool hasChildNodes { get; }
        IXMLDOMNode nextSibling { get; }
        IXMLDOMNode appendChild(IXMLDOMNode newChild);
        IXMLDOMNodeList selectNodes(string queryString);
        IXMLDOMNode selectSingleNode(string queryString);
    }

    public interface IXMLDOMAttribute : IXMLDOMNode
    {
    }

    public interface IXMLDOMElement : IXMLDOMNode
    {
        string tagName { get; }
        object getAttribute(string name);
        void setAttribute(string name, object value);
    }

    public interface DOMDocument : IXMLDOMNode
    {
        bool async { get; set; }
        bool validateOnParse { get; set; }
        bool preserveWhiteSpace { get; set; }
        bool resolveExternals { get; set; }
        IXMLDOMParseError parseError { get; }
        IXMLDOMElement documentElement { get; }
        IXMLDOMNode createNode(object type, string name, string namespaceURI);
        IXMLDOMElement createElement(string tagName);
        IXMLDOMNode createAttribute(string name);
        bool load(object xmlSource);
        bool loadXML(string bstrXML);
        void save(object destination);
        string xml { get; }
        IXMLDOMNodeList getElementsByTagName(string tagName);
        IXMLDOMNode firstChild { get; }
    }

    /// <summary>A node of the document, over the System.Xml node it stands for.</summary>
    public class XMLDOMNode : IXMLDOMElement, IXMLDOMAttribute
    {
        internal readonly XmlNode Node;

        internal XMLDOMNode(XmlNode oNode) { Node = oNode; }

        internal static XMLDOMNode Wrap(XmlNode oNode) => oNode == null ? null : new XMLDOMNode(oNode);

        public string nodeName => Node.Name;
        public object nodeValue { get => Node.Value; set => Node.Value = Convert.ToString(value); }
        public string text { get => Node.InnerText; set => Node.InnerText = value; }
        public IXMLDOMNamedNodeMap attributes => Node.Attributes == null ? null : new XMLDOMNamedNodeMap(Node.Attributes);
        public IXMLDOMNodeList childNodes => new XMLDOMNodeList(Node.ChildNodes);
        public bool hasChildNodes => Node.HasChildNodes;
        public IXMLDOMNode nextSibling => Wrap(Node.NextSibling);
        public IXMLDOMNode appendChild(IXMLDOMNode newChild) { Node.AppendChild(((XMLDOMNode)newChild).Node); return newChild; }
        public IXMLDOMNodeList selectNodes(string queryString) => new XMLDOMNodeList(Node.SelectNodes(queryString));
        public IXMLDOMNode selectSingleNode(string queryString) => Wrap(Node.SelectSingleNode(queryString));
        public string tagName => Node.Name;
        public IXMLDOMNode firstChild => Wrap(Node.FirstChild);
        public object getAttribute(string name) => ((XmlElement)Node).HasAttribute(name) ? ((XmlElement)Node).GetAttribute(name) : null;
        public void setAttribute(string name, object value) => ((XmlElement)Node).SetAttribute(name, Convert.ToString(value));
    }

    public class XMLDOMNodeList : IXMLDOMNodeList
    {
        readonly XmlNodeList m_oList;
        internal XMLDOMNodeList(XmlNodeList oList) { m_oList = oList; }
        public int length => m_oList.Count;
        public IXMLDOMNode this[int index] => XMLDOMNode.Wrap(m_oList[index]);
        public IEnumerator GetEnumerator()
        {
            foreach (XmlNode oNode in m_oList) yield return XMLDOMNode.Wrap(oNode);
        }
    }

    public class XMLDOMNamedNodeMap : IXMLDOMNamedNodeMap
    {
        readonly XmlAttributeCollection m_oAttributes;
        internal XMLDOMNamedNodeMap(XmlAttributeCollection oAttributes) { m_oAttributes = oAttributes; }
        public IXMLDOMNode getNamedItem(string name) => XMLDOMNode.Wrap(m_oAttributes.GetNamedItem(name));
        public IXMLDOMNode setNamedItem(IXMLDOMNode newItem) { m_oAttributes.SetNamedItem(((XMLDOMNode)newItem).Node); return newItem; }
    }

    public class XMLDOMParseError : IXMLDOMParseError
    {
        public int errorCode { get; internal set; }
        public string reason { get; internal set; } = "";
        public int line { get; internal set; }
    }

    /// <summary>The document: loads and saves files, a failed load is reported through parseError.</summary>
    public class DOMDocumentClass : XMLDOMNode, DOMDocument
    {
        XMLDOMParseError m_oParseError = new XMLDOMParseError();

        public DOMDocumentClass() : base(new XmlDocument()) { }

        XmlDocument Document => (XmlDocument)Node;

        /// <summary>
        /// These three are only stored here: loading is always synchronous and never validates,
        /// whereas MSXML loads in the background when async is true (its default) and validates
        /// against the DTD when validateOnParse is true.
        /// </summary>
        public bool async { get; set; }
        public bool validateOnParse { get; set; }
        public bool preserveWhiteSpace { get => Document.PreserveWhitespace; set => Document.PreserveWhitespace = value; }
        public bool resolveExternals { get; set; }
        public IXMLDOMParseError parseError => m_oParseError;
        public IXMLDOMElement documentElement => (IXMLDOMElement)Wrap(Document.DocumentElement);
        public string xml => Document.OuterXml;
        public IXMLDOMNodeList getElementsByTagName(string tagName) => new XMLDOMNodeList(Document.GetElementsByTagName(tagName));

        /// <summary>
        /// The type must be a number here; MSXML also takes a node type name such as "element",
        /// which Convert.ToInt32 rejects.
        /// </summary>
        public IXMLDOMNode createNode(object type, string name, string namespaceURI) =>
            Wrap(Document.CreateNode((XmlNodeType)Convert.ToInt32(type), name, namespaceURI));
        public IXMLDOMElement createElement(string tagName) => (IXMLDOMElement)Wrap(Document.CreateElement(tagName));
        public IXMLDOMNode createAttribute(string name) => Wrap(Document.CreateAttribute(name));

        /// <summary>
        /// Only a file path or URL string is loaded here; MSXML also takes a stream or another
        /// document. save likewise takes only a file name.
        /// </summary>
        public bool load(object xmlSource) => Parse(() => Document.Load(Convert.ToString(xmlSource)));
        public bool loadXML(string bstrXML) => Parse(() => Document.LoadXml(bstrXML));

        /// <summary>
        /// Only an XmlException or IOException becomes a false result with parseError set; any
        /// other failure, such as a denied file, is thrown, whereas MSXML's load returns false.
        /// errorCode holds the .NET HResult, not MSXML's parser codes.
        /// </summary>
        bool Parse(Action load)
        {
            m_oParseError = new XMLDOMParseError();
            try
            {
                load();
                return true;
            }
            catch (XmlException ex)
            {
                Document.RemoveAll();
                m_oParseError = new XMLDOMParseError { errorCode = ex.HResult, reason = ex.Message, line = ex.LineNumber };
                return false;
            }
            catch (System.IO.IOException ex)
            {
                Document.RemoveAll();
                m_oParseError = new XMLDOMParseError { errorCode = ex.HResult, reason = ex.Message };
                return false;
            }
        }

        public void save(object destination) => Document.Save(Convert.ToString(destination));
    }
}
