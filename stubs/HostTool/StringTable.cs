// Stand-in for the host tool's string table (Dorvevia.QTP.NetUtils): looks a string up in the
// named .resources of whichever loaded assembly embeds them.
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;

namespace Dorvevia.QTP.NetUtils
{
    public static class StringTable
    {
        private static Dictionary<string, ResourceManager> s_oManagers = new Dictionary<string, ResourceManager>();

        /// <summary>
        /// The string sKey of the resources sResourceName; null when no loaded assembly has them, or
        /// they have no such string.
        /// </summary>
        public static string Get(string sResourceName, string sKey)
        {
            ResourceManager oManager;
            if (!s_oManagers.TryGetValue(sResourceName, out oManager))
            {
                foreach (Assembly oAssembly in AppDomain.CurrentDomain.GetAssemblies())
                {
                    if (!oAssembly.IsDynamic && Array.IndexOf(oAssembly.GetManifestResourceNames(), sResourceName + ".resources") >= 0)
                    {
                        oManager = new ResourceManager(sResourceName, oAssembly);
                        s_oManagers[sResourceName] = oManager;
                        break;
                    }
                }
                if (oManager == null)
                {
                    return null;
                }
            }
            return oManager.GetString(sKey);
        }
    }
}
