// Stand-in for the host tool's XML object model library (XMLDataIfsLib), over System.Xml.
// Only the members the plug-in calls. Every Item of a collection is 1-based.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml;

namespace XMLDataIfsLib
{
    [Flags]
    public enum CleanOptionsFlags
    {
        CLEAN_ATTRIBUTES = 1,
        CLEAN_CHILDELEMENTS = 2,
        CLEAN_COMMENTS = 4,
        CLEAN_CDATASECTIONS = 8
    }

    public interface IXMLIfs3
    {
        void Load(string sXml);
        void LoadFile(string sFileName);
        void SaveFile(string sFileName);
        string GetLastError(ref int iLine, ref int iColumn);
        bool IsReadOnly();
        void CopyDocumentLevel(IXMLIfs3 pSrcDoc);
    }

    public interface IXMLElemIfs
    {
        IXMLElemIfs Parent();
        string ElementName();
        string Value();
        void SetValue(string sValue);
        IXMLAttrCollIfs Attributes();
        IXMLElemCollIfs ChildElements();
        void AddAttribute(string sName, string sValue);
        void RemoveAttribute(string sName);
        void AddChildElementByName(string sName, string sValue);
        void RemoveChildElement(IXMLElemIfs pChild);
        void AddComment(string sText);
        void AddCDATASection(string sText);
        void Clear(int nCleanOptions);
    }

    public interface IXMLElemIfs2 : IXMLElemIfs
    {
        object Document { get; }
        IXMLElemIfs InsertChildElement(string sName, int nIndex);
        void AddChildElement(IXMLElemIfs pElem);
        IXMLItemCollIfs Comments();
        IXMLItemCollIfs CDATASections();
    }

    public interface IXMLAttrIfs
    {
        string Name();
        string Value();
    }

    public interface IXMLAttrIfs2 : IXMLAttrIfs
    {
        string Prefix { get; }
    }

    public interface IXMLAttrCollIfs
    {
        int Count();
        IXMLAttrIfs Item(int nIndex);
        IXMLAttrIfs ItemByName(string sName);
    }

    public interface IXMLElemCollIfs
    {
        int Count();
        IXMLElemIfs Item(int nIndex);
    }

    public interface IXMLItemCollIfs
    {
        int Count();
        string Item(int nIndex);
    }

    /// <summary>
    /// The document. A text with several root elements loads read-only: the first root is shown,
    /// the text itself is kept for ToString and SaveFile, and GetLastError tells why.
    /// </summary>
    [ComVisible(true)]
    [ProgId("Dorvevia.XmlDataIfsImpl")]
    public class XmlDataIfsImpl : IXMLIfs3
    {
        internal XmlDocument m_oDoc = NewDocument();
        private string m_sReadOnlyText;
        private string m_sError = "";
        private int m_iLine, m_iColumn;

        public void Load(string sXml)
        {
            Parse(sXml, null);
        }

        public void LoadFile(string sFileName)
        {
            Parse(null, sFileName);
        }

        private void Parse(string sXml, string sFileName)
        {
            XmlDocument oDoc = NewDocument();
            m_sReadOnlyText = null;
            try
            {
                if (sFileName != null)
                {
                    oDoc.Load(sFileName);
                }
                else
                {
                    oDoc.LoadXml(sXml);
                }
                m_sError = "";
                m_iLine = m_iColumn = 0;
            }
            catch (XmlException e)
            {
                m_sError = e.Message;
                m_iLine = e.LineNumber;
                m_iColumn = e.LinePosition;
                if (sXml == null)
                {
                    sXml = File.ReadAllText(sFileName);
                }
                oDoc = FirstOfSeveralRoots(sXml);
                if (oDoc == null)
                {
                    throw;
                }
                m_sReadOnlyText = sXml;
            }
            m_oDoc = oDoc;
        }

        // A well-formed fragment with more than one root element gives a document of its first
        // root; any other text gives null.
        private static XmlDocument FirstOfSeveralRoots(string sXml)
        {
            XmlDocument oDoc = NewDocument();
            int nRoots = 0;
            try
            {
                XmlReaderSettings oSettings = new XmlReaderSettings();
                oSettings.ConformanceLevel = ConformanceLevel.Fragment;
                oSettings.DtdProcessing = DtdProcessing.Ignore;
                oSettings.XmlResolver = null;
                using (XmlReader oReader = XmlReader.Create(new StringReader(sXml), oSettings))
                {
                    oReader.Read();
                    while (!oReader.EOF)
                    {
                        if (oReader.NodeType != XmlNodeType.Element)
                        {
                            oReader.Read();
                            continue;
                        }
                        XmlNode oRoot = oDoc.ReadNode(oReader);
                        if (nRoots++ == 0)
                        {
                            oDoc.AppendChild(oRoot);
                        }
                    }
                }
            }
            catch (XmlException)
            {
                return null;
            }
            return nRoots > 1 ? oDoc : null;
        }

        public void SaveFile(string sFileName)
        {
            if (m_sReadOnlyText != null)
            {
                File.WriteAllText(sFileName, m_sReadOnlyText);
            }
            else
            {
                m_oDoc.Save(sFileName);
            }
        }

        public string GetLastError(ref int iLine, ref int iColumn)
        {
            iLine = m_iLine;
            iColumn = m_iColumn;
            return m_sError;
        }

        public bool IsReadOnly()
        {
            return m_sReadOnlyText != null;
        }

        /// <summary>
        /// Replaces this document's nodes outside the root element (declaration, comments,
        /// processing instructions, document type) by those of pSrcDoc, each on its side of the root.
        /// </summary>
        public void CopyDocumentLevel(IXMLIfs3 pSrcDoc)
        {
            XmlDocument oSrc = ((XmlDataIfsImpl)pSrcDoc).m_oDoc;
            XmlElement oRoot = m_oDoc.DocumentElement;
            foreach (XmlNode oNode in new List<XmlNode>(m_oDoc.ChildNodes.Cast<XmlNode>()))
            {
                if (oNode != oRoot)
                {
                    m_oDoc.RemoveChild(oNode);
                }
            }
            bool bAfterRoot = false;
            foreach (XmlNode oNode in oSrc.ChildNodes)
            {
                if (oNode is XmlElement)
                {
                    bAfterRoot = true;
                    continue;
                }
                XmlNode oCopy = m_oDoc.ImportNode(oNode, true);
                if (oRoot == null || bAfterRoot)
                {
                    m_oDoc.AppendChild(oCopy);
                }
                else
                {
                    m_oDoc.InsertBefore(oCopy, oRoot);
                }
            }
        }

        public override string ToString()
        {
            return m_sReadOnlyText ?? XmlElemImpl.Serialize(m_oDoc);
        }

        internal XmlElemImpl Root()
        {
            return m_oDoc.DocumentElement == null ? null : new XmlElemImpl(m_oDoc.DocumentElement, this);
        }

        private static XmlDocument NewDocument()
        {
            XmlDocument oDoc = new XmlDocument();
            oDoc.XmlResolver = null;
            return oDoc;
        }
    }

    [ComVisible(true)]
    public class XmlElemImpl : IXMLElemIfs2
    {
        internal XmlElement m_oElem;
        private XmlDataIfsImpl m_oOwner;

        internal XmlElemImpl(XmlElement oElem, XmlDataIfsImpl oOwner)
        {
            m_oElem = oElem;
            m_oOwner = oOwner;
        }

        public object Document
        {
            get { return m_oOwner; }
        }

        public IXMLElemIfs Parent()
        {
            XmlElement oParent = m_oElem.ParentNode as XmlElement;
            return oParent == null ? null : new XmlElemImpl(oParent, m_oOwner);
        }

        public string ElementName()
        {
            return m_oElem.Name;
        }

        /// <summary>
        /// The element's own text: its text children, not those of its child elements.
        /// </summary>
        public string Value()
        {
            string sValue = "";
            foreach (XmlNode oNode in m_oElem.ChildNodes)
            {
                if (oNode is XmlText)
                {
                    sValue += oNode.Value;
                }
            }
            return sValue;
        }

        /// <summary>
        /// Replaces the element's text; a non-empty text goes before the child elements.
        /// </summary>
        public void SetValue(string sValue)
        {
            RemoveChildren(typeof(XmlText));
            if (!string.IsNullOrEmpty(sValue))
            {
                m_oElem.PrependChild(m_oElem.OwnerDocument.CreateTextNode(sValue));
            }
        }

        public IXMLAttrCollIfs Attributes()
        {
            return new XmlAttrCollImpl(m_oElem.Attributes);
        }

        public IXMLElemCollIfs ChildElements()
        {
            List<IXMLElemIfs> alElems = new List<IXMLElemIfs>();
            foreach (XmlNode oNode in m_oElem.ChildNodes)
            {
                if (oNode is XmlElement)
                {
                    alElems.Add(new XmlElemImpl((XmlElement)oNode, m_oOwner));
                }
            }
            return new XmlElemCollImpl(alElems);
        }

        /// <summary>
        /// Adds the attribute, or sets its value when the element has it. A prefix takes the
        /// namespace declared for it; declaring the element's own prefix moves the element into
        /// that namespace.
        /// </summary>
        public void AddAttribute(string sName, string sValue)
        {
            XmlAttribute oAttr = m_oElem.Attributes[sName];
            if (oAttr == null)
            {
                int iColon = sName.IndexOf(':');
                oAttr = (iColon > 0 && !sName.StartsWith("xmlns:"))
                    ? m_oElem.OwnerDocument.CreateAttribute(sName, m_oElem.GetNamespaceOfPrefix(sName.Substring(0, iColon)))
                    : m_oElem.OwnerDocument.CreateAttribute(sName);
                m_oElem.Attributes.Append(oAttr);
            }
            oAttr.Value = sValue;

            if (oAttr.NamespaceURI == "http://www.w3.org/2000/xmlns/" && m_oElem.NamespaceURI != sValue &&
                m_oElem.Prefix == (oAttr.Prefix == "" ? "" : oAttr.LocalName))
            {
                XmlElement oMoved = m_oElem.OwnerDocument.CreateElement(m_oElem.Prefix, m_oElem.LocalName, sValue);
                while (m_oElem.Attributes.Count > 0)
                {
                    oMoved.Attributes.Append(m_oElem.Attributes[0]);
                }
                while (m_oElem.HasChildNodes)
                {
                    oMoved.AppendChild(m_oElem.FirstChild);
                }
                if (m_oElem.ParentNode != null)
                {
                    m_oElem.ParentNode.ReplaceChild(oMoved, m_oElem);
                }
                m_oElem = oMoved;
            }
        }

        public void RemoveAttribute(string sName)
        {
            m_oElem.RemoveAttribute(sName);
        }

        public void AddChildElementByName(string sName, string sValue)
        {
            XmlElement oChild = CreateElement(sName);
            m_oElem.AppendChild(oChild);
            new XmlElemImpl(oChild, m_oOwner).SetValue(sValue);
        }

        /// <summary>
        /// Inserts a new element before the child element at nIndex (0-based); -1, or an index past
        /// the last child element, appends it.
        /// </summary>
        public IXMLElemIfs InsertChildElement(string sName, int nIndex)
        {
            XmlElement oChild = CreateElement(sName);
            XmlElemCollImpl oChildren = (XmlElemCollImpl)ChildElements();
            if (nIndex < 0 || nIndex >= oChildren.Count())
            {
                m_oElem.AppendChild(oChild);
            }
            else
            {
                m_oElem.InsertBefore(oChild, ((XmlElemImpl)oChildren.Item(nIndex + 1)).m_oElem);
            }
            return new XmlElemImpl(oChild, m_oOwner);
        }

        /// <summary>
        /// Appends a deep copy of pElem, which may belong to another document.
        /// </summary>
        public void AddChildElement(IXMLElemIfs pElem)
        {
            m_oElem.AppendChild(m_oElem.OwnerDocument.ImportNode(((XmlElemImpl)pElem).m_oElem, true));
        }

        public void RemoveChildElement(IXMLElemIfs pChild)
        {
            m_oElem.RemoveChild(((XmlElemImpl)pChild).m_oElem);
        }

        public void AddComment(string sText)
        {
            m_oElem.AppendChild(m_oElem.OwnerDocument.CreateComment(sText));
        }

        public void AddCDATASection(string sText)
        {
            m_oElem.AppendChild(m_oElem.OwnerDocument.CreateCDataSection(sText));
        }

        public IXMLItemCollIfs Comments()
        {
            return new XmlItemCollImpl(m_oElem, typeof(XmlComment));
        }

        public IXMLItemCollIfs CDATASections()
        {
            return new XmlItemCollImpl(m_oElem, typeof(XmlCDataSection));
        }

        /// <summary>
        /// Removes what the CleanOptionsFlags bits name; the element's text stays.
        /// </summary>
        public void Clear(int nCleanOptions)
        {
            if ((nCleanOptions & (int)CleanOptionsFlags.CLEAN_ATTRIBUTES) != 0)
            {
                m_oElem.RemoveAllAttributes();
            }
            if ((nCleanOptions & (int)CleanOptionsFlags.CLEAN_CHILDELEMENTS) != 0)
            {
                RemoveChildren(typeof(XmlElement));
            }
            if ((nCleanOptions & (int)CleanOptionsFlags.CLEAN_COMMENTS) != 0)
            {
                RemoveChildren(typeof(XmlComment));
            }
            if ((nCleanOptions & (int)CleanOptionsFlags.CLEAN_CDATASECTIONS) != 0)
            {
                RemoveChildren(typeof(XmlCDataSection));
            }
        }

        public override string ToString()
        {
            return Serialize(m_oElem);
        }

        private void RemoveChildren(Type oNodeType)
        {
            foreach (XmlNode oNode in new List<XmlNode>(m_oElem.ChildNodes.Cast<XmlNode>()))
            {
                if (oNode.GetType() == oNodeType)
                {
                    m_oElem.RemoveChild(oNode);
                }
            }
        }

        // A prefixed name takes the namespace its prefix has here, an unprefixed one the default
        // namespace in scope.
        private XmlElement CreateElement(string sName)
        {
            int iColon = sName.IndexOf(':');
            return m_oElem.OwnerDocument.CreateElement(sName, m_oElem.GetNamespaceOfPrefix(iColon > 0 ? sName.Substring(0, iColon) : ""));
        }

        // Indented text of a node; throws when a name's prefix has no namespace.
        internal static string Serialize(XmlNode oNode)
        {
            CheckPrefixes(oNode);
            StringWriter oText = new StringWriter();
            XmlTextWriter oWriter = new XmlTextWriter(oText);
            oWriter.Formatting = Formatting.Indented;
            oNode.WriteTo(oWriter);
            oWriter.Flush();
            return oText.ToString();
        }

        // Written out, such a name would lose its prefix (Mono) or fail (.NET): it fails here.
        private static void CheckPrefixes(XmlNode oNode)
        {
            if (oNode.Prefix != "" && oNode.NamespaceURI == "")
            {
                throw new XmlException("The prefix '" + oNode.Prefix + "' of '" + oNode.Name + "' is not declared.");
            }
            if (oNode.Attributes != null)
            {
                foreach (XmlAttribute oAttr in oNode.Attributes)
                {
                    CheckPrefixes(oAttr);
                }
            }
            foreach (XmlNode oChild in oNode.ChildNodes)
            {
                CheckPrefixes(oChild);
            }
        }
    }

    [ComVisible(true)]
    public class XmlAttrImpl : IXMLAttrIfs2
    {
        private XmlAttribute m_oAttr;

        internal XmlAttrImpl(XmlAttribute oAttr)
        {
            m_oAttr = oAttr;
        }

        public string Name()
        {
            return m_oAttr.Name;
        }

        public string Value()
        {
            return m_oAttr.Value;
        }

        public string Prefix
        {
            get { return m_oAttr.Prefix; }
        }
    }

    [ComVisible(true)]
    public class XmlAttrCollImpl : IXMLAttrCollIfs
    {
        private XmlAttributeCollection m_oAttrs;

        internal XmlAttrCollImpl(XmlAttributeCollection oAttrs)
        {
            m_oAttrs = oAttrs;
        }

        public int Count()
        {
            return m_oAttrs.Count;
        }

        public IXMLAttrIfs Item(int nIndex)
        {
            return new XmlAttrImpl(m_oAttrs[nIndex - 1]);
        }

        public IXMLAttrIfs ItemByName(string sName)
        {
            XmlAttribute oAttr = m_oAttrs[sName];
            return oAttr == null ? null : new XmlAttrImpl(oAttr);
        }
    }

    [ComVisible(true)]
    public class XmlElemCollImpl : IXMLElemCollIfs
    {
        private List<IXMLElemIfs> m_alElems;

        internal XmlElemCollImpl(List<IXMLElemIfs> alElems)
        {
            m_alElems = alElems;
        }

        public int Count()
        {
            return m_alElems.Count;
        }

        public IXMLElemIfs Item(int nIndex)
        {
            return m_alElems[nIndex - 1];
        }
    }

    [ComVisible(true)]
    public class XmlItemCollImpl : IXMLItemCollIfs
    {
        private List<string> m_alItems = new List<string>();

        internal XmlItemCollImpl(XmlElement oElem, Type oNodeType)
        {
            foreach (XmlNode oNode in oElem.ChildNodes)
            {
                if (oNode.GetType() == oNodeType)
                {
                    m_alItems.Add(oNode.Value);
                }
            }
        }

        public int Count()
        {
            return m_alItems.Count;
        }

        public string Item(int nIndex)
        {
            return m_alItems[nIndex - 1];
        }
    }
}
