/*
 * Maps plugin names to key strings; FindValueByKey does the reverse lookup, from a key string to
 * the plugin name it is stored under.
 */
using System.Collections.Generic;
using System.Linq;

namespace brideRia.Enumerations
{
    internal static class PluginKey
    {
        static Dictionary<string, string> pluginKey = new Dictionary<string, string>()
                {
                    {"Evderex", "<EVDEREX_KEY>"},
                    {"Dncnet", "<DNCNET_KEY>"},
                    {"Mdenet", "<MDENET_KEY>"},
                    {"Dradenor", "<DRADENOR_KEY>"},
                    {"Tmsnet", "<TMSNET_KEY>"},
                    {"Idbnet", "<IDBNET_KEY>"},
                    {"Dpcnet", "<DPCNET_KEY>"},
                    {"Womnet", "<WOMNET_KEY>"}
                };
        /// <summary>
        /// Values are compared by ordinal, case-sensitive string equality; when no value matches,
        /// FirstOrDefault yields a default pair whose Key is null, so the caller gets null.
        /// </summary>
        public static string FindValueByKey(string key)
        {
            //Iterate through dictionary
            return pluginKey.FirstOrDefault(x => x.Value.Equals(key)).Key;
        }
    }
}
