// Stand-in for the host tool's tag data library (XMLExtendedDataIfsLib): the checkpoint data kept
// beside an XMLDataIfsLib document, as a tree of element tags, each with its value tag and its
// attribute data. Only the members the plug-in calls.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using XMLDataIfsLib;

namespace XMLExtendedDataIfsLib
{
    /// <summary>
    /// Kind of a tag: an element, or the value (text) of its element.
    /// </summary>
    public enum eNodeType
    {
        itNT_ELEM = 0,
        itNT_ATTR = 1,
        // the names other files of the plug-in read the same two kinds under
        NODE_TYPE_ELEMENT = itNT_ELEM, NODE_TAG = itNT_ELEM, NT_VAL = itNT_ATTR
    }

    public enum eCheckState
    {
        itCS_UNCHECKED = 0,
        itCS_CHECKED = 1
    }

    /// <summary>
    /// Bits of a tag's or attribute's Flags: parameterized for input, and for output; the default
    /// compare flags of the checkpoint editor.
    /// </summary>
    public enum eXMLFlagsCode
    {
        eFlagParam = 2,
        eFlagOutput = 16,
        eFlagTagTxt = 32
    }

    public interface IXMLAttrData
    {
        string AttrName { get; }
        string Value { get; set; }
        int Flags { get; set; }
        string ParamCommand { get; set; }
    }

    public interface IXMLTagData
    {
        eNodeType type { get; set; }
        object XMLElemIfs { get; set; }
        int Check { get; set; }
        int Flags { get; set; }
        string Value { get; set; }
        string ParamCommand { get; set; }
        string DisplayValue { get; set; }
        object TypedValue { get; set; }
        object ChecksResults { get; set; }
        int NumOfAttrs { get; }
        int NumOfChilds { get; }
        object GetParent();
        void GetUniqueID(ref string sID);
        void GetTagValue(ref object pValue);
        void PutTagValue(object pValue);
        void SetCheckState(eCheckState eState);
        void GetAttr(int nIndex, ref object pAttr);
        void GetAttrByName(string sName, ref object pAttr);
        void DeleteAttrByName(string sName);
        void DeleteAllAttrs();
        void GetChild(int nIndex, ref object pChild);
        void AddChild(object pChild);
        void DeleteChild(object pChild);
        void DeleteAllChilds();
        void GetChildTagsInfo(ref string sChildType, ref int nNumOfChilds);
        void SetChildTagsInfo(string sChildType, int nNumOfChilds);
        int GetCheckAttrs();
        void SetCheckAttrs(int nCheck);
        int GetCheckNumOfAttrs();
        void SetCheckNumOfAttrs(int nCheck);
        int GetCheckChildTags();
        void SetCheckChildTags(int nCheck);
    }

    public interface IXMLDataHelper
    {
        object BuildTagDataTree(object pXml);
        object CreateTagNode(IXMLTagData pParent, IXMLElemIfs pElem, int nIndex);
        object CreateTagValue(IXMLTagData pParent, string sValue, int nIndex);
        object AddAttributeData(IXMLTagData pTag, IXMLAttrIfs pAttr);
    }

    [ComVisible(true)]
    public class XmlAttrData : IXMLAttrData
    {
        private string m_sName;

        internal XmlAttrData(string sName, string sValue)
        {
            m_sName = sName;
            Value = sValue;
            ParamCommand = "";
        }

        public string AttrName { get { return m_sName; } }
        public string Value { get; set; }
        public int Flags { get; set; }
        public string ParamCommand { get; set; }
    }

    [ComVisible(true)]
    public class XmlTagData : IXMLTagData
    {
        private static int s_nLastID;

        private string m_sID = (++s_nLastID).ToString();
        internal XmlTagData m_oParent;
        private object m_oValue;
        private List<XmlTagData> m_alChilds = new List<XmlTagData>();
        private List<XmlAttrData> m_alAttrs = new List<XmlAttrData>();
        private eCheckState m_eCheckState;
        private string m_sChildType;
        private int m_nNumOfChilds, m_nCheckAttrs, m_nCheckNumOfAttrs, m_nCheckChildTags;

        internal XmlTagData(eNodeType eType, IXMLElemIfs pElem)
        {
            type = eType;
            XMLElemIfs = pElem;
            Value = ParamCommand = DisplayValue = "";
        }

        public eNodeType type { get; set; }
        public object XMLElemIfs { get; set; }
        public int Check { get; set; }
        public int Flags { get; set; }
        public string Value { get; set; }
        public string ParamCommand { get; set; }
        public string DisplayValue { get; set; }
        public object TypedValue { get; set; }
        public object ChecksResults { get; set; }
        public int NumOfAttrs { get { return m_alAttrs.Count; } }
        public int NumOfChilds { get { return m_alChilds.Count; } }

        public object GetParent()
        {
            return m_oParent;
        }

        public void GetUniqueID(ref string sID)
        {
            sID = m_sID;
        }

        public void GetTagValue(ref object pValue)
        {
            pValue = m_oValue;
        }

        public void PutTagValue(object pValue)
        {
            m_oValue = pValue;
        }

        public void SetCheckState(eCheckState eState)
        {
            m_eCheckState = eState;
        }

        public void GetAttr(int nIndex, ref object pAttr)
        {
            pAttr = nIndex >= 0 && nIndex < m_alAttrs.Count ? m_alAttrs[nIndex] : null;
        }

        public void GetAttrByName(string sName, ref object pAttr)
        {
            pAttr = m_alAttrs.Find(delegate(XmlAttrData oAttr) { return oAttr.AttrName == sName; });
        }

        public void DeleteAttrByName(string sName)
        {
            m_alAttrs.RemoveAll(delegate(XmlAttrData oAttr) { return oAttr.AttrName == sName; });
        }

        public void DeleteAllAttrs()
        {
            m_alAttrs.Clear();
        }

        internal void AddAttr(XmlAttrData oAttr)
        {
            m_alAttrs.Add(oAttr);
        }

        public void GetChild(int nIndex, ref object pChild)
        {
            pChild = nIndex >= 0 && nIndex < m_alChilds.Count ? m_alChilds[nIndex] : null;
        }

        public void AddChild(object pChild)
        {
            InsertChild(m_alChilds.Count, (XmlTagData)pChild);
        }

        internal void InsertChild(int nIndex, XmlTagData oChild)
        {
            oChild.m_oParent = this;
            m_alChilds.Insert(nIndex, oChild);
        }

        public void DeleteChild(object pChild)
        {
            if (m_alChilds.Remove((XmlTagData)pChild))
            {
                ((XmlTagData)pChild).m_oParent = null;
            }
        }

        public void DeleteAllChilds()
        {
            m_alChilds.Clear();
        }

        public void GetChildTagsInfo(ref string sChildType, ref int nNumOfChilds)
        {
            sChildType = m_sChildType;
            nNumOfChilds = m_nNumOfChilds;
        }

        public void SetChildTagsInfo(string sChildType, int nNumOfChilds)
        {
            m_sChildType = sChildType;
            m_nNumOfChilds = nNumOfChilds;
        }

        public int GetCheckAttrs() { return m_nCheckAttrs; }
        public void SetCheckAttrs(int nCheck) { m_nCheckAttrs = nCheck; }
        public int GetCheckNumOfAttrs() { return m_nCheckNumOfAttrs; }
        public void SetCheckNumOfAttrs(int nCheck) { m_nCheckNumOfAttrs = nCheck; }
        public int GetCheckChildTags() { return m_nCheckChildTags; }
        public void SetCheckChildTags(int nCheck) { m_nCheckChildTags = nCheck; }
    }

    /// <summary>
    /// Builds and extends the tag tree. An element tag's children are the tags of its child
    /// elements, in document order (GetChild(i - 1) goes with ChildElements().Item(i)); its value
    /// tag, when the element has text, is held by GetTagValue and points at the same element.
    /// </summary>
    [ComVisible(true)]
    [ProgId("Dorvevia.XmlDataHelper")]
    public class XmlDataHelper : IXMLDataHelper
    {
        // Child type of a new element tag: any child, as the checkpoint editor spells it.
        private const string AnyChild = "Any Child";

        /// <summary>
        /// The tag tree of a document (from its root element; null without one) or of an element.
        /// </summary>
        public object BuildTagDataTree(object pXml)
        {
            XmlDataIfsImpl oDoc = pXml as XmlDataIfsImpl;
            IXMLElemIfs pElem = oDoc != null ? oDoc.Root() : pXml as IXMLElemIfs;
            return pElem == null ? null : Build(pElem);
        }

        private XmlTagData Build(IXMLElemIfs pElem)
        {
            XmlTagData oTag = new XmlTagData(eNodeType.itNT_ELEM, pElem);
            string sValue = pElem.Value();
            if (sValue != "")
            {
                CreateTagValue(oTag, sValue, 0);
            }
            IXMLAttrCollIfs pAttrs = pElem.Attributes();
            for (int i = 1; i <= pAttrs.Count(); i++)
            {
                AddAttributeData(oTag, pAttrs.Item(i));
            }
            IXMLElemCollIfs pChilds = pElem.ChildElements();
            for (int i = 1; i <= pChilds.Count(); i++)
            {
                oTag.AddChild(Build(pChilds.Item(i)));
            }
            oTag.SetChildTagsInfo(AnyChild, pChilds.Count());
            return oTag;
        }

        /// <summary>
        /// The tag tree of pElem, put among pParent's children where pElem is among its element's
        /// child elements, so that tags and document stay in the same order.
        /// </summary>
        public object CreateTagNode(IXMLTagData pParent, IXMLElemIfs pElem, int nIndex)
        {
            XmlTagData oTag = Build(pElem);
            IXMLElemCollIfs pSiblings = pElem.Parent().ChildElements();
            int nPosition = 0;
            while (nPosition < pSiblings.Count() && ((XmlElemImpl)pSiblings.Item(nPosition + 1)).m_oElem != ((XmlElemImpl)pElem).m_oElem)
            {
                nPosition++;
            }
            ((XmlTagData)pParent).InsertChild(Math.Min(nPosition, pParent.NumOfChilds), oTag);
            return oTag;
        }

        /// <summary>
        /// Gives pParent's element the text sValue and pParent a value tag for it.
        /// </summary>
        public object CreateTagValue(IXMLTagData pParent, string sValue, int nIndex)
        {
            IXMLElemIfs pElem = (IXMLElemIfs)pParent.XMLElemIfs;
            if (pElem.Value() != sValue)
            {
                pElem.SetValue(sValue);
            }
            XmlTagData oValue = new XmlTagData(eNodeType.itNT_ATTR, pElem);
            oValue.Value = sValue;
            oValue.m_oParent = (XmlTagData)pParent;
            pParent.PutTagValue(oValue);
            return oValue;
        }

        public object AddAttributeData(IXMLTagData pTag, IXMLAttrIfs pAttr)
        {
            XmlAttrData oAttr = new XmlAttrData(pAttr.Name(), pAttr.Value());
            ((XmlTagData)pTag).AddAttr(oAttr);
            return oAttr;
        }
    }
}
