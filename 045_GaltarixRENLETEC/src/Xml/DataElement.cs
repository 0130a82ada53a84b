using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml;

namespace Galtarix.RENLETEC.Xml
    {
    /// <summary>
    /// An element of an XML document: find children, read and write attributes
    /// and text, load and save the document. An instance without an element
    /// (see IsNull) stands for "not found".
    /// </summary>
    [CLSCompliant(true)]
    public class DataElement
        {
        private const string cm_strDateFormat = "yyyy-MM-dd HH:mm:ss";

        private XmlElement m_oElement;

        /// <summary>
        /// An element without content, until SetXmlString or LoadFromFile.
        /// </summary>
        public DataElement() { }

        /// <summary>
        /// A new document whose root element has the given name.
        /// </summary>
        public DataElement(string strName)
            {
            XmlDocument oDoc = new XmlDocument();
            m_oElement = (XmlElement)oDoc.AppendChild(oDoc.CreateElement(strName));
            }

        private DataElement(XmlElement oElement)
            {
            m_oElement = oElement;
            }

        /// <summary>
        /// The XML element this object wraps, or null.
        /// </summary>
        public XmlElement Element
            {
            get { return m_oElement; }
            }

        /// <summary>
        /// The format of dates written into the xml.
        /// </summary>
        public static string GetDateFormat()
            {
            return cm_strDateFormat;
            }

        /// <summary>
        /// True when no element stands behind this object.
        /// </summary>
        public bool IsNull()
            {
            return m_oElement == null;
            }

        public string GetElementName()
            {
            return m_oElement.Name;
            }

        public string ElementText
            {
            get { return m_oElement.InnerText; }
            set { m_oElement.InnerText = value; }
            }

        #region Load and save

        public void SetXmlString(string strXml)
            {
            XmlDocument oDoc = new XmlDocument();
            oDoc.LoadXml(strXml);
            m_oElement = oDoc.DocumentElement;
            }

        public string GetXmlString()
            {
            return GetXmlString(true);
            }

        public string GetXmlString(bool bIndent)
            {
            if (!bIndent)
                {
                return m_oElement.OuterXml;
                }
            StringBuilder sb = new StringBuilder();
            XmlWriterSettings oSettings = new XmlWriterSettings();
            oSettings.Indent = true;
            oSettings.OmitXmlDeclaration = true;
            using (XmlWriter oWriter = XmlWriter.Create(sb, oSettings))
                {
                m_oElement.WriteTo(oWriter);
                }
            return sb.ToString();
            }

        public void LoadFromFile(string strFileName)
            {
            LoadFromFile(strFileName, ValidationType.None);
            }

        public void LoadFromFile(string strFileName, ValidationType eValidation)
            {
            XmlReaderSettings oSettings = new XmlReaderSettings();
            oSettings.ValidationType = eValidation;
            oSettings.DtdProcessing = eValidation == ValidationType.DTD ? DtdProcessing.Parse : DtdProcessing.Ignore;
            XmlDocument oDoc = new XmlDocument();
            try
                {
                using (XmlReader oReader = XmlReader.Create(strFileName, oSettings))
                    {
                    oDoc.Load(oReader);
                    }
                }
            catch (XmlException oExc)
                {
                throw new ServerXmlException(this, new FileInfo(strFileName), oExc);
                }
            m_oElement = oDoc.DocumentElement;
            }

        /// <summary>
        /// Saves this element (with its children) as an xml file.
        /// </summary>
        public void Save(string strFileName)
            {
            XmlDocument oDoc = m_oElement.OwnerDocument;
            if (oDoc.DocumentElement != m_oElement)
                {
                oDoc = new XmlDocument();
                oDoc.AppendChild(oDoc.ImportNode(m_oElement, true));
                }
            oDoc.Save(strFileName);
            }

        #endregion

        #region Children

        /// <summary>
        /// The first child (or node at the relative path) of that name; IsNull() when there is none.
        /// </summary>
        public DataElement FindSingleChildElementByName(string strName)
            {
            return new DataElement(m_oElement == null ? null : m_oElement.SelectSingleNode(strName) as XmlElement);
            }

        /// <summary>
        /// The first child of that name, or null when there is none.
        /// </summary>
        public DataElement FindChildElementByName(string strName)
            {
            return FindChildElementByName(strName, false);
            }

        /// <summary>
        /// The first child of that name; when there is none, null, or a ChildNotFoundException if bThrowIfNotFound.
        /// </summary>
        public DataElement FindChildElementByName(string strName, bool bThrowIfNotFound)
            {
            DataElement oChild = FindSingleChildElementByName(strName);
            if (!oChild.IsNull())
                {
                return oChild;
                }
            if (bThrowIfNotFound)
                {
                throw new ChildNotFoundException(this, strName);
                }
            return null;
            }

        public IEnumerator FindChildElementsByName(string strName)
            {
            return FindChildElementsByName(strName, false);
            }

        /// <summary>
        /// The children of that name, or with bRecursive all descendants of that name.
        /// </summary>
        public IEnumerator FindChildElementsByName(string strName, bool bRecursive)
            {
            return FindChildElementsByQuery((bRecursive ? ".//" : "") + strName);
            }

        /// <summary>
        /// The elements found by an XPath query from this element.
        /// </summary>
        public IEnumerator FindChildElementsByQuery(string strQuery)
            {
            return new DataElementEnumerator(Select(strQuery));
            }

        /// <summary>
        /// The elements at the relative path, e.g. "Pages/Page".
        /// </summary>
        public List<DataElement> FindAllChildElementsByName(string strPath)
            {
            return Select(strPath);
            }

        public DataElementEnumerator GetChildElements()
            {
            return new DataElementEnumerator(Select("*"));
            }

        public DataElement CreateChildElement(string strName)
            {
            return new DataElement((XmlElement)m_oElement.AppendChild(m_oElement.OwnerDocument.CreateElement(strName)));
            }

        public void DeleteChild(DataElement oChild)
            {
            m_oElement.RemoveChild(oChild.m_oElement);
            }

        /// <summary>
        /// Removes this element from its parent.
        /// </summary>
        public void Delete()
            {
            m_oElement.ParentNode.RemoveChild(m_oElement);
            }

        private List<DataElement> Select(string strQuery)
            {
            List<DataElement> oList = new List<DataElement>();
            if (m_oElement != null)
                {
                foreach (XmlNode oNode in m_oElement.SelectNodes(strQuery))
                    {
                    if (oNode is XmlElement)
                        {
                        oList.Add(new DataElement((XmlElement)oNode));
                        }
                    }
                }
            return oList;
            }

        #endregion

        #region Attributes

        public bool AttributeExists(string strName)
            {
            return m_oElement.HasAttribute(strName);
            }

        public void DeleteAttribute(string strName)
            {
            m_oElement.RemoveAttribute(strName);
            }

        /// <summary>
        /// The attribute's value; "" when it is missing.
        /// </summary>
        public string GetStringAttribute(string strName)
            {
            return m_oElement.GetAttribute(strName);
            }

        public string GetStringAttribute(string strName, string strDefault)
            {
            return AttributeExists(strName) ? GetStringAttribute(strName) : strDefault;
            }

        /// <summary>
        /// 0 when the attribute is missing or empty.
        /// </summary>
        public int GetIntAttribute(string strName)
            {
            string strValue = GetStringAttribute(strName);
            return strValue.Length == 0 ? 0 : int.Parse(strValue, CultureInfo.InvariantCulture);
            }

        public int GetIntAttribute(string strName, int nDefault)
            {
            return AttributeExists(strName) ? GetIntAttribute(strName) : nDefault;
            }

        public long GetLongAttribute(string strName)
            {
            string strValue = GetStringAttribute(strName);
            return strValue.Length == 0 ? 0 : long.Parse(strValue, CultureInfo.InvariantCulture);
            }

        public long GetLongAttribute(string strName, long nDefault)
            {
            return AttributeExists(strName) ? GetLongAttribute(strName) : nDefault;
            }

        /// <summary>
        /// "1"/"0" (any number, non-zero is true) or "true"/"false"; false when missing or empty.
        /// </summary>
        public bool GetBooleanAttribute(string strName)
            {
            string strValue = GetStringAttribute(strName).Trim();
            if (strValue.Length == 0)
                {
                return false;
                }
            long nValue;
            if (long.TryParse(strValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out nValue))
                {
                return nValue != 0;
                }
            return bool.Parse(strValue);
            }

        public bool GetBooleanAttribute(string strName, bool bDefault)
            {
            return AttributeExists(strName) ? GetBooleanAttribute(strName) : bDefault;
            }

        public void SetStringAttribute(string strName, string strValue)
            {
            m_oElement.SetAttribute(strName, strValue);
            }

        public void SetIntAttribute(string strName, int nValue)
            {
            SetStringAttribute(strName, nValue.ToString(CultureInfo.InvariantCulture));
            }

        public void SetLongAttribute(string strName, long nValue)
            {
            SetStringAttribute(strName, nValue.ToString(CultureInfo.InvariantCulture));
            }

        public void SetBooleanAttribute(string strName, bool bValue)
            {
            SetStringAttribute(strName, bValue ? "1" : "0");
            }

        #endregion

        /// <summary>
        /// Walks a list of elements; usable with foreach and as an IEnumerator.
        /// </summary>
        public class DataElementEnumerator : IEnumerator, IEnumerable
            {
            private readonly IEnumerator m_oInner;

            internal DataElementEnumerator(List<DataElement> oList)
                {
                m_oInner = oList.GetEnumerator();
                }

            public object Current { get { return m_oInner.Current; } }
            public bool MoveNext() { return m_oInner.MoveNext(); }
            public void Reset() { m_oInner.Reset(); }
            public IEnumerator GetEnumerator() { return this; }
            }
        }
    }
