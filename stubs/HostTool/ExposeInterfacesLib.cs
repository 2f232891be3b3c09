// Stand-in for the host tool's object rack (ExposeInterfacesLib): objects the host hands to its
// plug-ins by name.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace ExposeInterfacesLib
{
    public interface IObjectRack
    {
        object GetObject(string sName, ref Guid riid);
    }

    // Takes the rack from the host.
    public interface IObjectRackClient
    {
        void SetRack(IObjectRack pObjectRack);
    }

    // Gives its rack on.
    public interface IObjectRackProvider
    {
        void GetRack(out IObjectRack ppObjectRack);
    }

    /// <summary>
    /// A plain rack: holds objects by name and gives one out only through an interface it has.
    /// </summary>
    [ComVisible(true)]
    public class ObjectRack : IObjectRack
    {
        private Dictionary<string, object> m_oObjects = new Dictionary<string, object>();

        public void AddObject(string sName, object pObject)
        {
            m_oObjects[sName] = pObject;
        }

        public object GetObject(string sName, ref Guid riid)
        {
            object pObject;
            if (m_oObjects.TryGetValue(sName, out pObject))
            {
                foreach (Type oInterface in pObject.GetType().GetInterfaces())
                {
                    if (Marshal.GenerateGuidForType(oInterface) == riid)
                    {
                        return pObject;
                    }
                }
            }
            return null;
        }
    }
}
