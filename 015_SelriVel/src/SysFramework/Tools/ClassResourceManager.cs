using System.Globalization;
using System.Reflection;
using System.Resources;

namespace SYSLocalLibrary
{
    /// <summary>
    /// Reads texts by key from a named resource set of an assembly (e.g. "TORTEZA.FileSystemUIComponent.FileSystemUIComponent").
    /// </summary>
    public class ClassResourceManager
    {
        private ResourceManager m_objResourceManager;

        public ClassResourceManager(string p_strBaseName, Assembly p_objAssembly)
        {
            m_objResourceManager = new ResourceManager(p_strBaseName, p_objAssembly);
        }

        /// <summary>
        /// The text for the key in the given language (e.g. "en-US"), falling back to the neutral set.
        /// </summary>
        public string GetString(string p_strKey, string p_strLanguage)
        {
            CultureInfo l_objCulture = string.IsNullOrEmpty(p_strLanguage) ? CultureInfo.InvariantCulture : new CultureInfo(p_strLanguage);
            return m_objResourceManager.GetString(p_strKey, l_objCulture);
        }
    }
}
