using System;
using System.Resources;

namespace SysFramework.Widgets.BriroNex
{
    /// <summary>Reads the library's display strings (property row names, categories, descriptions) from Strings.resx.</summary>
    internal static class ResourceFetcher
    {
        private static readonly ResourceManager m_objResourceManager =
            new ResourceManager("SysFramework.Widgets.BriroNex.Strings", typeof(ResourceFetcher).Assembly);

        /// <summary>The string of the key; the key itself when there is none.</summary>
        internal static string GetString(string p_strKey)
        {
            try
            {
                return m_objResourceManager.GetString(p_strKey) ?? p_strKey;
            }
            catch (Exception ex)
            {
                MainUserControl.LogError("ResourceFetcher", "GetString", ex);
                return p_strKey;
            }
        }
    }
}
