// Stands for Windows Management Instrumentation (WMI, the System.Management client of the Windows
// WMI service), which Mono does not implement. Only what the file finder (016) calls is here. It answers
// the two WQL queries the finder sends, "select Name from Win32_LogicalDisk where DriveType=3" and
// "Select * From CIM_DataFile WHERE Drive = '..' AND Extension = '..'", from this machine's file
// system: each drive letter is a folder named by the appSettings key "WmiDrives"
// ("C:=folder;D:=/other/folder", relative folders lie beside the program). A file's Name is its full
// path on this machine. Only this machine answers; credentials are not checked.
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace System.Management
{
    public enum ImpersonationLevel { Default = 0, Impersonate = 3 }

    public enum AuthenticationLevel { Default = 0 }

    /// <summary>
    /// Credentials and security settings of a WMI connection (kept, not checked).
    /// </summary>
    public class ConnectionOptions
    {
        public bool EnablePrivileges { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public ImpersonationLevel Impersonation { get; set; }
        public AuthenticationLevel Authentication { get; set; }
    }

    /// <summary>
    /// A WMI namespace on a machine, "\\machine\root\cimv2".
    /// </summary>
    public class ManagementScope
    {
        private readonly string m_strPath;
        private bool m_blConnected;

        public ManagementScope(string path) : this(path, null) { }

        public ManagementScope(string path, ConnectionOptions options)
        {
            m_strPath = path;
        }

        /// <summary>
        /// Connects to the machine of the path; any machine other than this one does not answer.
        /// </summary>
        public void Connect()
        {
            string l_strMachine = m_strPath.TrimStart('\\').Split('\\')[0];
            if (!IsThisMachine(l_strMachine))
                throw new COMException("The RPC server is unavailable. (Exception from HRESULT: 0x800706BA)", unchecked((int)0x800706BA));
            m_blConnected = true;
        }

        internal void EnsureConnected()
        {
            if (!m_blConnected)
                Connect();
        }

        private static bool IsThisMachine(string p_strMachine)
        {
            return p_strMachine == "." || string.Equals(p_strMachine, "localhost", StringComparison.OrdinalIgnoreCase)
                || string.Equals(p_strMachine, Environment.MachineName, StringComparison.OrdinalIgnoreCase);
        }
    }

    /// <summary>
    /// A WQL query text.
    /// </summary>
    public class ObjectQuery
    {
        internal readonly string m_strQuery;

        public ObjectQuery(string query)
        {
            m_strQuery = query;
        }
    }

    /// <summary>
    /// An instance of a WMI class: its properties by name.
    /// </summary>
    public class ManagementObject
    {
        internal readonly Dictionary<string, object> m_dictProps = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public object this[string propertyName]
        {
            get { return m_dictProps[propertyName]; }
        }
    }

    /// <summary>
    /// The instances a query returns, produced while they are enumerated.
    /// </summary>
    public class ManagementObjectCollection : IEnumerable, IDisposable
    {
        private readonly IEnumerable<ManagementObject> m_objItems;

        internal ManagementObjectCollection(IEnumerable<ManagementObject> items)
        {
            m_objItems = items;
        }

        public IEnumerator GetEnumerator()
        {
            return m_objItems.GetEnumerator();
        }

        public void Dispose() { }
    }

    /// <summary>
    /// Runs a WQL query in a scope: "select ... from CLASS [where PROP = value [and ...]]", values
    /// quoted with ' (escaped with \) or numbers; strings compare without regard to case, as in WQL.
    /// </summary>
    public class ManagementObjectSearcher : IDisposable
    {
        private static readonly Regex s_rgxQuery = new Regex(@"^\s*select\s+.+?\s+from\s+(\w+)(?:\s+where\s+(.*?))?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex s_rgxCondition = new Regex(@"\G(?:\s*\band\b)?\s*(\w+)\s*=\s*(?:'((?:[^'\\]|\\.)*)'|(\d+))\s*", RegexOptions.IgnoreCase);
        private readonly ManagementScope m_objScope;
        private readonly ObjectQuery m_objQuery;

        public ManagementObjectSearcher(ManagementScope scope, ObjectQuery query)
        {
            m_objScope = scope;
            m_objQuery = query;
        }

        public ManagementObjectCollection Get()
        {
            m_objScope.EnsureConnected();
            Match l_objMatch = s_rgxQuery.Match(m_objQuery.m_strQuery);
            if (!l_objMatch.Success)
                throw new COMException("Invalid query", unchecked((int)0x80041017));
            var l_dictWhere = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            string l_strWhere = l_objMatch.Groups[2].Value;
            int l_iPos = 0;
            for (Match l_objCond = s_rgxCondition.Match(l_strWhere); l_objCond.Success && l_objCond.Length > 0; l_objCond = l_objCond.NextMatch())
            {
                l_dictWhere[l_objCond.Groups[1].Value] = l_objCond.Groups[2].Success
                    ? Regex.Replace(l_objCond.Groups[2].Value, @"\\(.)", "$1") : l_objCond.Groups[3].Value;
                l_iPos = l_objCond.Index + l_objCond.Length;
            }
            if (l_iPos != l_strWhere.Length)
                throw new COMException("Invalid query", unchecked((int)0x80041017));

            string l_strClass = l_objMatch.Groups[1].Value;
            IEnumerable<ManagementObject> l_objAll;
            if (string.Equals(l_strClass, "Win32_LogicalDisk", StringComparison.OrdinalIgnoreCase))
                l_objAll = LogicalDisks();
            else if (string.Equals(l_strClass, "CIM_DataFile", StringComparison.OrdinalIgnoreCase))
                l_objAll = DataFiles(l_dictWhere.ContainsKey("Drive") ? l_dictWhere["Drive"] : null);
            else
                throw new COMException("Invalid class", unchecked((int)0x80041010));
            return new ManagementObjectCollection(Filter(l_objAll, l_dictWhere));
        }

        private static IEnumerable<ManagementObject> Filter(IEnumerable<ManagementObject> p_objAll, Dictionary<string, string> p_dictWhere)
        {
            foreach (ManagementObject l_objItem in p_objAll)
            {
                bool l_blMatch = true;
                foreach (KeyValuePair<string, string> l_objCond in p_dictWhere)
                    l_blMatch &= l_objItem.m_dictProps.ContainsKey(l_objCond.Key)
                        && string.Equals(Convert.ToString(l_objItem.m_dictProps[l_objCond.Key]), l_objCond.Value, StringComparison.OrdinalIgnoreCase);
                if (l_blMatch)
                    yield return l_objItem;
            }
        }

        /// <summary>
        /// The drive letters ("C:") and their folders from the "WmiDrives" setting.
        /// </summary>
        private static Dictionary<string, string> MappedDrives()
        {
            var l_dictDrives = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            string l_strSetting = ConfigurationManager.AppSettings["WmiDrives"] ?? string.Empty;
            foreach (string l_strPair in l_strSetting.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int l_iEq = l_strPair.IndexOf('=');
                if (l_iEq > 0)
                    l_dictDrives[l_strPair.Substring(0, l_iEq).Trim().ToUpper()] =
                        Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, l_strPair.Substring(l_iEq + 1).Trim()));
            }
            return l_dictDrives;
        }

        private static IEnumerable<ManagementObject> LogicalDisks()
        {
            foreach (KeyValuePair<string, string> l_objDrive in MappedDrives())
            {
                if (!Directory.Exists(l_objDrive.Value))
                    continue;
                var l_objDisk = new ManagementObject();
                l_objDisk.m_dictProps["Name"] = l_objDrive.Key;
                l_objDisk.m_dictProps["DriveType"] = 3u;
                yield return l_objDisk;
            }
        }

        /// <summary>
        /// Every file under the mapped folders (of one drive when given), skipping unreadable folders.
        /// </summary>
        private static IEnumerable<ManagementObject> DataFiles(string p_strDrive)
        {
            foreach (KeyValuePair<string, string> l_objDrive in MappedDrives())
            {
                if (p_strDrive != null && !string.Equals(p_strDrive, l_objDrive.Key, StringComparison.OrdinalIgnoreCase))
                    continue;
                var l_stkDirs = new Stack<string>();
                if (Directory.Exists(l_objDrive.Value))
                    l_stkDirs.Push(l_objDrive.Value);
                while (l_stkDirs.Count > 0)
                {
                    string l_strDir = l_stkDirs.Pop();
                    string[] l_arrFiles, l_arrDirs;
                    try
                    {
                        l_arrFiles = Directory.GetFiles(l_strDir);
                        l_arrDirs = Directory.GetDirectories(l_strDir);
                    }
                    catch (Exception)
                    {
                        continue;
                    }
                    foreach (string l_strSub in l_arrDirs)
                        l_stkDirs.Push(l_strSub);
                    foreach (string l_strFile in l_arrFiles)
                    {
                        var l_objFile = new ManagementObject();
                        l_objFile.m_dictProps["Name"] = l_strFile;
                        l_objFile.m_dictProps["Drive"] = l_objDrive.Key.ToLower();
                        l_objFile.m_dictProps["Extension"] = Path.GetExtension(l_strFile).TrimStart('.');
                        l_objFile.m_dictProps["FileSize"] = (ulong)new FileInfo(l_strFile).Length;
                        yield return l_objFile;
                    }
                }
            }
        }

        public void Dispose() { }
    }
}
