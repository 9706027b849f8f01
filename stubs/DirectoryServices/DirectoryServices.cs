// Stands for the current domain's directory (Active Directory, reached through System.DirectoryServices
// with serverless paths such as "LDAP://rootDSE"). Mono's System.DirectoryServices reads such a path as
// a server named "rootDSE", so it cannot reach a directory on this machine. This plain stand-in reads
// the directory's entries from an LDIF file named by the appSettings key "DirectoryLdif" (beside the
// program when relative); the entry with the empty DN is the rootDSE. Only what the file finder (016)
// calls is here; search filters are single "(attribute=value)" tests ("*" for any value).
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace System.DirectoryServices
{
    /// <summary>
    /// One entry of the directory, named by "LDAP://DN" or "LDAP://rootDSE".
    /// </summary>
    public class DirectoryEntry
    {
        internal readonly string m_strDn;
        private Dictionary<string, List<string>> m_dictAttrs;

        public DirectoryEntry(string path)
        {
            string l_strDn = path.StartsWith("LDAP://", StringComparison.OrdinalIgnoreCase) ? path.Substring(7) : path;
            m_strDn = string.Equals(l_strDn, "rootDSE", StringComparison.OrdinalIgnoreCase) ? string.Empty : l_strDn;
        }

        internal DirectoryEntry(string dn, Dictionary<string, List<string>> attrs)
        {
            m_strDn = dn;
            m_dictAttrs = attrs;
        }

        /// <summary>
        /// The entry's relative name, e.g. "CN=PC01".
        /// </summary>
        public string Name
        {
            get { Bind(); return m_strDn.Length == 0 ? "rootDSE" : m_strDn.Split(',')[0]; }
        }

        public PropertyCollection Properties
        {
            get { Bind(); return new PropertyCollection(m_dictAttrs); }
        }

        internal void Bind()
        {
            if (m_dictAttrs != null)
                return;
            foreach (KeyValuePair<string, Dictionary<string, List<string>>> l_objEntry in LdifDirectory.Entries())
                if (DnEquals(l_objEntry.Key, m_strDn))
                {
                    m_dictAttrs = l_objEntry.Value;
                    return;
                }
            throw new COMException("There is no such object on the server.", unchecked((int)0x80072030));
        }

        internal static bool DnEquals(string a, string b)
        {
            return string.Equals(a.Replace(" ", ""), b.Replace(" ", ""), StringComparison.OrdinalIgnoreCase);
        }
    }

    public class PropertyCollection
    {
        private readonly Dictionary<string, List<string>> m_dictAttrs;

        internal PropertyCollection(Dictionary<string, List<string>> attrs)
        {
            m_dictAttrs = attrs;
        }

        public PropertyValueCollection this[string propertyName]
        {
            get
            {
                List<string> l_lstValues;
                return new PropertyValueCollection(m_dictAttrs.TryGetValue(propertyName, out l_lstValues) ? l_lstValues : new List<string>());
            }
        }
    }

    public class PropertyValueCollection
    {
        private readonly List<string> m_lstValues;

        internal PropertyValueCollection(List<string> values)
        {
            m_lstValues = values;
        }

        /// <summary>
        /// null when there is no value, the value when there is one, else all values.
        /// </summary>
        public object Value
        {
            get { return m_lstValues.Count == 0 ? null : m_lstValues.Count == 1 ? (object)m_lstValues[0] : m_lstValues.ToArray(); }
        }
    }

    /// <summary>
    /// Searches the subtree under a root entry (the default naming context when null) with a filter.
    /// </summary>
    public class DirectorySearcher
    {
        private readonly DirectoryEntry m_objRoot;

        public DirectorySearcher(DirectoryEntry searchRoot)
        {
            m_objRoot = searchRoot;
        }

        public string Filter { get; set; }

        public SearchResultCollection FindAll()
        {
            DirectoryEntry l_objRoot = m_objRoot ?? new DirectoryEntry("LDAP://" + new DirectoryEntry("LDAP://rootDSE").Properties["defaultNamingContext"].Value);
            l_objRoot.Bind();
            string l_strFilter = (Filter ?? "(objectClass=*)").Trim();
            int l_iEq = l_strFilter.IndexOf('=');
            if (!l_strFilter.StartsWith("(") || !l_strFilter.EndsWith(")") || l_iEq < 2)
                throw new ArgumentException("The (" + Filter + ") search filter is invalid.");
            string l_strAttr = l_strFilter.Substring(1, l_iEq - 1);
            string l_strValue = l_strFilter.Substring(l_iEq + 1, l_strFilter.Length - l_iEq - 2);

            var l_lstResults = new List<SearchResult>();
            foreach (KeyValuePair<string, Dictionary<string, List<string>>> l_objEntry in LdifDirectory.Entries())
            {
                bool l_blUnder = l_objEntry.Key.Length > 0 && (DirectoryEntry.DnEquals(l_objEntry.Key, l_objRoot.m_strDn)
                    || l_objEntry.Key.Replace(" ", "").EndsWith("," + l_objRoot.m_strDn.Replace(" ", ""), StringComparison.OrdinalIgnoreCase));
                List<string> l_lstValues;
                if (l_blUnder && l_objEntry.Value.TryGetValue(l_strAttr, out l_lstValues)
                    && (l_strValue == "*" || l_lstValues.Exists(v => string.Equals(v, l_strValue, StringComparison.OrdinalIgnoreCase))))
                    l_lstResults.Add(new SearchResult(new DirectoryEntry(l_objEntry.Key, l_objEntry.Value)));
            }
            return new SearchResultCollection(l_lstResults);
        }
    }

    public class SearchResultCollection : IEnumerable
    {
        private readonly List<SearchResult> m_lstResults;

        internal SearchResultCollection(List<SearchResult> results)
        {
            m_lstResults = results;
        }

        public IEnumerator GetEnumerator()
        {
            return m_lstResults.GetEnumerator();
        }
    }

    public class SearchResult
    {
        private readonly DirectoryEntry m_objEntry;

        internal SearchResult(DirectoryEntry entry)
        {
            m_objEntry = entry;
        }

        public DirectoryEntry GetDirectoryEntry()
        {
            return m_objEntry;
        }
    }

    /// <summary>
    /// The entries of the LDIF file: DN, then attribute names (any case) with their values.
    /// </summary>
    internal static class LdifDirectory
    {
        internal static List<KeyValuePair<string, Dictionary<string, List<string>>>> Entries()
        {
            string l_strFile = ConfigurationManager.AppSettings["DirectoryLdif"];
            if (string.IsNullOrEmpty(l_strFile))
                throw new COMException("The specified domain either does not exist or could not be contacted.", unchecked((int)0x8007054B));
            var l_lstEntries = new List<KeyValuePair<string, Dictionary<string, List<string>>>>();
            Dictionary<string, List<string>> l_dictAttrs = null;
            var l_lstLines = new List<string>();
            foreach (string l_strRaw in File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, l_strFile)))
            {
                if (l_strRaw.StartsWith(" ") && l_lstLines.Count > 0)
                    l_lstLines[l_lstLines.Count - 1] += l_strRaw.Substring(1);
                else if (!l_strRaw.StartsWith("#"))
                    l_lstLines.Add(l_strRaw);
            }
            foreach (string l_strLine in l_lstLines)
            {
                int l_iColon = l_strLine.IndexOf(':');
                if (l_iColon <= 0)
                {
                    l_dictAttrs = null;
                    continue;
                }
                string l_strName = l_strLine.Substring(0, l_iColon);
                string l_strValue = l_strLine.Substring(l_iColon + 1);
                l_strValue = l_strValue.StartsWith(":") ? Encoding.UTF8.GetString(Convert.FromBase64String(l_strValue.Substring(1).Trim())) : l_strValue.Trim();
                if (l_dictAttrs == null)
                {
                    l_dictAttrs = new Dictionary<string, List<string>>(StringComparer.OrdinalIgnoreCase);
                    l_lstEntries.Add(new KeyValuePair<string, Dictionary<string, List<string>>>(l_strValue, l_dictAttrs));
                }
                else
                {
                    if (!l_dictAttrs.ContainsKey(l_strName))
                        l_dictAttrs[l_strName] = new List<string>();
                    l_dictAttrs[l_strName].Add(l_strValue);
                }
            }
            return l_lstEntries;
        }
    }
}
