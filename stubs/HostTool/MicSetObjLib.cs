// Stand-in for the host tool's settings object (MicSetObjLib): a plain store of named values.
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace MicSetObjLib
{
    public enum eValueTypes
    {
        vtVariant = 12
    }

    public enum attrbCount
    {
        attrb_xValueCountIndex = 0
    }

    public enum attrbDim
    {
        attrb_xValueDimensionIndex = 0
    }

    public enum tagPersistTypes
    {
        ptByValue = 0
    }

    [Guid("5C1E2D7A-3B0F-4E8A-9D61-2F7C4B8E0A13")]
    public interface IScriptSetting
    {
        bool Exists(ref object vName);
        void AddSettingObj(string sName, int nValueType);
        void SetValueByName(string sPath, string sName, ref object vValue, int nCountIndex, int nDimensionIndex, int nValueType, tagPersistTypes ePersist, int nFlags);
    }

    /// <summary>
    /// Keeps each setting's last value; this[name] reads it back.
    /// </summary>
    [ComVisible(true)]
    public class ScriptSetting : IScriptSetting
    {
        private Dictionary<string, object> m_oValues = new Dictionary<string, object>();

        public object this[string sName]
        {
            get { return m_oValues.ContainsKey(sName) ? m_oValues[sName] : null; }
        }

        public bool Exists(ref object vName)
        {
            return m_oValues.ContainsKey((string)vName);
        }

        public void AddSettingObj(string sName, int nValueType)
        {
            m_oValues[sName] = null;
        }

        public void SetValueByName(string sPath, string sName, ref object vValue, int nCountIndex, int nDimensionIndex, int nValueType, tagPersistTypes ePersist, int nFlags)
        {
            m_oValues[sName] = vValue;
        }
    }
}
