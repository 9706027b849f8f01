using System;
using System.Data;
using System.Management;
using System.Net.NetworkInformation;
using System.IO;
using System.DirectoryServices;
using System.Diagnostics;
using System.Collections;
using System.Runtime.InteropServices;
using System.Security.Principal;
using log4net;
namespace TORTEZA.PrinoVex.Recovery.SysFileFinder.FileFinderEngine
{
    //***********************************************************************************
    //Delegate for Event.
    //Conatains FileFoundEventArgs as the event arguments.
    //***********************************************************************************
    
    
    /// <summary>
    /// Class : FileFinder
    /// 1) Get a list of all hostnames in the current domain. 
    /// 2) Get a list of drive(s) on the remote machine 
    /// 3) Search for a particular file in the file system on a specified machine.
    /// 
    /// </summary>
    /// 
    public class FileFinder
    {
        //Fires every time a file is found.
        //attach a fucntion (which returns void then any function) 
        //to this event and conatin logic to display this in UI
        public event OnFileFound FileFound;
        /// <summary>
        /// Handlers run on the thread that performs the search, once for each file, before that
        /// file's row is added to the table.
        /// </summary>
        public delegate void OnFileFound(object sender, FileFoundEventArgs e);

        public enum MachineType {Local, Network};
        internal static ILog m_objLogFile;
        /// <summary>
        /// Volatile, as StopSearch sets it on another thread while a search runs.
        /// </summary>
        private volatile bool m_blStopFlag;

        static FileFinder()
        {
            m_objLogFile = LogManager.GetLogger("File Finder");
        }//End of static FileFinder() constructor

        //Initializes a new instance of the FileFinder class
        public FileFinder()
        {
            // Each instance re-reads the log4net settings from the application configuration. The
            // logger itself is created once per type in the static constructor.
            log4net.Config.XmlConfigurator.Configure();
            m_blStopFlag = false;
        }//End of FileFinder() constructor


        /// <summary>
        /// Searches for the particular file in the machine.
        /// </summary>
        /// <param name="p_strMachineType">MachineType.Local or MachineType.Network</param>
        /// <param name="p_strMachineName">Name of the machine</param>
        /// <param name="p_strUserName">User name of the machine if it is MachineType.Network else string.empty</param>
        /// <param name="p_strPassword">password of the machine if it is MachineType.Network else string.empty</param>
        /// <param name="p_strExtension">Extenstion of the file to be found</param>
        /// <param name="p_LstDriveLst">List of drives in the machine</param>
        /// <returns>File name, drive , directoryname and file size</returns>
        public DataTable Search(MachineType p_strMachineType, string p_strMachineName, string p_strUserName, string p_strPassword, string p_strExtension, ArrayList p_LstDriveLst)
        {
            DataTable l_dtTblFilInfo = null;
            // A stop that came after the last operation ended does not cancel this one.
            m_blStopFlag = false;

            try
            {
                if (string.IsNullOrEmpty(p_strMachineName))
                    throw new FileFinderException("SysFileFinder.FileFinderEngine.FileFinder.Search() has some invalid arguments. Machine name cannot be null or empty");

                if (p_strMachineType == MachineType.Network)
                {
                    if (string.IsNullOrEmpty(p_strUserName))
                        throw new FileFinderException("SysFileFinder.FileFinderEngine.FileFinder.Search() has some invalid arguments. User name cannot be null or empty for network machine");

                    if (string.IsNullOrEmpty(p_strPassword))
                        throw new FileFinderException("SysFileFinder.FileFinderEngine.FileFinder.Search() has some invalid arguments. Password cannot be null or empty for network machine");
                }

                if (string.IsNullOrEmpty(p_strExtension))
                    throw new FileFinderException("SysFileFinder.FileFinderEngine.FileFinder.Search() has some invalid arguments. Extension cannot be null or empty");

                // Each entry must be a drive string in the "C:" form, matching the Drive property
                // of CIM_DataFile.
                if (p_LstDriveLst == null || p_LstDriveLst.Count == 0)
                    throw new FileFinderException("SysFileFinder.FileFinderEngine.FileFinder.Search() has some invalid arguments. Drive list is either null or empty");

                // A stop requested while the arguments were checked is consumed here, and this
                // call returns null instead of a table.
                if (m_blStopFlag)
                {
                    // Every stop check in this class resets the flag when it acts on it. One
                    // StopSearch call therefore cancels exactly one operation in progress, not all
                    // later ones.
                    m_blStopFlag = false;
                    return l_dtTblFilInfo;
                }
                l_dtTblFilInfo = new DataTable();
                l_dtTblFilInfo.Columns.Add(FileInfoColumns.MACH_NAME);
                l_dtTblFilInfo.Columns.Add(FileInfoColumns.FILE_NAME);
                l_dtTblFilInfo.Columns.Add(FileInfoColumns.FILE_PATH);
                l_dtTblFilInfo.Columns.Add(FileInfoColumns.FILE_SIZE);



                //---------------------------------------------------------------checking the machine type as Local
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    return l_dtTblFilInfo;
                }

                // A network request whose name matches this computer is searched as local. The
                // name comparison ignores case, so "pc01" and "PC01" count as the same machine.
                // The local path never connects with the supplied credentials.
                if (p_strMachineType == MachineType.Local  || Environment.MachineName.ToUpper() == p_strMachineName.ToUpper())
                {
                    if (m_blStopFlag)
                    {
                        m_blStopFlag = false;
                        return l_dtTblFilInfo;
                    }
                    SearchLocalMachine(p_strMachineName, p_strExtension, p_LstDriveLst, ref l_dtTblFilInfo);
                    if (m_blStopFlag)
                    {
                        m_blStopFlag = false;
                        return l_dtTblFilInfo;
                    }
                }

                //------------------------------------------------------------checking the machine type as Network
                else if (p_strMachineType == MachineType.Network)
                {
                    if (m_blStopFlag)
                    {
                        m_blStopFlag = false;
                        return l_dtTblFilInfo;
                    }
                    
                        // The host must answer a ping before any WMI connection is tried. A host
                        // that blocks ICMP is skipped silently, and the returned table stays
                        // empty.
                        if (IsAccessible(p_strMachineName))
                        {
                            if (m_blStopFlag)
                            {
                                m_blStopFlag = false;
                                return l_dtTblFilInfo;
                            }
                            SearchNetworkMachine(p_strMachineName, p_strUserName, p_strPassword, p_strExtension, p_LstDriveLst, ref l_dtTblFilInfo);
                            if (m_blStopFlag)
                            {
                                m_blStopFlag = false;
                                return l_dtTblFilInfo;
                            }
                        }
                }
            }//End of try
            catch (FileFinderException f)
            {
                // This rethrow resets the stack trace. Validation errors reach the caller, but
                // errors raised inside the per-machine searches are logged there and never get
                // this far.
                throw f;
            }

            return l_dtTblFilInfo;
        }//End of Search()


        /// <summary>
        /// Gets all hostnames in the domain
        /// </summary>
        /// <returns>List of hostnames</returns>
        public ArrayList GetHostNamesInCurrentDomain() 
        {
            m_objLogFile.Debug(" class : FileFinder, Function : GetHostNamesInCurrentDomain");

            ArrayList MyListOfPCsInCurrentDomain = new ArrayList();
            try
            {
                DirectoryEntry myLDAPConnection = null;
                // rootDSE is bound using the current user's credentials and the computer's domain.
                // Outside a domain this throws a COMException, which is logged, and an empty list
                // is returned.
                DirectoryEntry rootDSE = new DirectoryEntry("LDAP://rootDSE");

                if(rootDSE.Properties["defaultNamingContext"].Value!=null)
                {
                    myLDAPConnection = new DirectoryEntry("LDAP://" + (string)rootDSE.Properties["defaultNamingContext"].Value);
                    m_objLogFile.Debug("LDAP server found");
                }
                else
                {
                    m_objLogFile.Fatal("LDAP Server not found");
                }
                

                // If no naming context was found, a null root is passed in. The search then runs
                // from the default binding, and any failure is logged by the catch handlers below.
                DirectorySearcher deSearch = new DirectorySearcher(myLDAPConnection);
                deSearch.Filter = "(objectClass=computer)";

                String l_strMachineName = null;
                String[] l_strNode = null;

                foreach (System.DirectoryServices.SearchResult result1 in deSearch.FindAll())
                {
                    l_strMachineName = null;
                    l_strNode = null;
                    l_strMachineName = result1.GetDirectoryEntry().Name.ToString();
                    // An entry's Name has the form "CN=HOST". Splitting on '=' leaves the host
                    // name at index 1.
                    l_strNode = l_strMachineName.Split('=');//create tokens of string
                    // ToUpper returns a new string that is discarded, so the names are added in
                    // their stored case.
                    l_strNode[1].ToUpper();
                    //strNode[1] contains machine names
                    MyListOfPCsInCurrentDomain.Add(l_strNode[1].ToString());
                }
            }
            catch (System.Runtime.InteropServices.COMException comEx)
            {
                m_objLogFile.Fatal(" class : FileFinder, Function : GetHostNamesInCurrentDomain");
                m_objLogFile.Fatal(" Unable to connect Active Directory, The specified domain either does not exist or could not be contacted.");
                m_objLogFile.Fatal(" " + comEx.Message);
                m_objLogFile.Fatal(" " + comEx.StackTrace);
            }
            catch (System.Exception ex)
            {
                m_objLogFile.Fatal(" class : FileFinder, Function : GetHostNamesInCurrentDomain");
                m_objLogFile.Fatal(" " + ex.Message);
                m_objLogFile.Fatal(" " + ex.StackTrace);
            }

            return MyListOfPCsInCurrentDomain;
        }//End of GetHostNamesInCurrentDomain()


        /// <summary>
        /// Gets drive list on the remote machine.
        /// </summary>
        /// <param name="p_strMachineName">Name of the machine</param>
        /// <param name="p_strUserName">User name</param>
        /// <param name="p_strPassword">Password</param>
        /// <returns>List of all drives in the machine</returns>
        public ArrayList GetDriveListOnRemoteMachine(string p_strMachineName, string p_strUserName, string p_strPassword)
        {
            m_objLogFile.Debug(" Getting drive list for machine : " + p_strMachineName);

            ArrayList l_lstDrivesList = new ArrayList();
            ManagementScope l_objConnection = null;
            ConnectionOptions l_objConOpt = null;
            ObjectQuery l_objQuery = null;
            String l_strDomain = string.Empty;
            m_blStopFlag = false;
            try
            {
                if(m_blStopFlag)
                {
                    m_blStopFlag = false;
                    return l_lstDrivesList;
                }

                // WMI rejects explicit credentials for a local connection, so this computer is
                // queried under the caller's own identity. The name test ignores case.
                if (Environment.MachineName.ToUpper() == p_strMachineName.ToUpper())
                {
                    l_objConnection = new ManagementScope("\\\\" + p_strMachineName + "\\root\\Cimv2");
                }
                else
                {
                    // The user name is qualified with this computer's own DNS domain. The account
                    // must therefore belong to the local machine's domain, not the remote one's.
                    l_strDomain = IPGlobalProperties.GetIPGlobalProperties().DomainName;
                    l_objConOpt = new ConnectionOptions();
                    l_objConOpt.EnablePrivileges = true;
                    l_objConOpt.Username = l_strDomain + "\\" + p_strUserName;
                    l_objConOpt.Password = p_strPassword;
                    l_objConOpt.Impersonation = ImpersonationLevel.Impersonate;
                    l_objConOpt.EnablePrivileges = true;
                    l_objConOpt.Authentication = AuthenticationLevel.Default;
                    if(m_blStopFlag)
                    {
                        m_blStopFlag = false;
                        l_objConOpt = null;
                        return l_lstDrivesList;
                    }
                    


                    l_objConnection = new ManagementScope("\\\\" + p_strMachineName + "\\root\\Cimv2", l_objConOpt);
                    try
                    {
                        // The connection is made up front so that bad credentials or an
                        // unreachable host give an empty list here, not an exception later during
                        // the query.
                        l_objConnection.Connect();
                    }
                    catch (UnauthorizedAccessException uae)
                    {
                        m_objLogFile.Fatal(" Error occured while getting the drive list of machine : " + p_strMachineName);
                        m_objLogFile.Fatal(" " + uae.Message);
                        return l_lstDrivesList;
                    }
                    catch (Exception e)
                    {
                        m_objLogFile.Fatal(" Error occured while getting the drive list of machine : " + p_strMachineName);
                        m_objLogFile.Fatal(" " + e.Message);
                        return l_lstDrivesList;
                    }
                  
                }
                if(m_blStopFlag)
                {
                    m_blStopFlag = false;
                    l_objConOpt = null;
                    l_objConnection = null;
                    return l_lstDrivesList;
                }
  
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    l_objConOpt = null;
                    l_objConnection = null;
                    return l_lstDrivesList;
                }
   
                // DriveType 3 restricts results to local fixed disks. Removable, network, optical
                // and RAM drives are left out. Names come back in the form "C:".
                l_objQuery = new ObjectQuery("select Name from Win32_LogicalDisk where DriveType=3");
                ManagementObjectSearcher l_objSearcher = new ManagementObjectSearcher(l_objConnection, l_objQuery);
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    l_objConOpt = null;
                    l_objConnection = null;
                    l_objSearcher.Dispose();
                    return l_lstDrivesList;
                }

                ManagementObjectCollection l_objCollection = l_objSearcher.Get();
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    l_objConOpt = null;
                    l_objConnection = null;
                    l_objSearcher.Dispose();
                    l_objCollection.Dispose();
                    return l_lstDrivesList;
                }
                foreach (ManagementObject l_objMngDrive in l_objCollection)
                {
                    if (m_blStopFlag)
                    {
                        m_blStopFlag = false;
                        l_objConOpt = null;
                        l_objConnection = null;
                        l_objSearcher.Dispose();
                        l_objCollection.Dispose();
                        return l_lstDrivesList;
                    }
                    l_lstDrivesList.Add(l_objMngDrive["Name"].ToString());
                }
            }//End of try
            catch (System.Runtime.InteropServices.COMException comEx)
            {
                m_objLogFile.Fatal(" class : FileFinder, Function : GetDriveListOnRemoteMachine");
                m_objLogFile.Fatal(" " + comEx.Message);
                m_objLogFile.Fatal(" " + comEx.StackTrace);
            }
            catch (Exception ex)
            {
                m_objLogFile.Fatal(" class : FileFinder, Function : GetDriveListOnRemoteMachine");
                m_objLogFile.Fatal(" " + ex.Message);
                m_objLogFile.Fatal(" " + ex.StackTrace);
            }
            return l_lstDrivesList;
        }//End of GetDriveListOnRemoteMachine()


        /// <summary>
        /// Gets machine relative domain name.
        /// </summary>
        /// <returns>machine relative domain name</returns>
        public string GetCurrentDomainName()
        {
            string l_strDomainName = null;
            try
            {
                l_strDomainName = IPGlobalProperties.GetIPGlobalProperties().DomainName;
            }
            catch (Exception ex)
            {
                m_objLogFile.Fatal(" Class : FileFinder, Fun : GetCurrentDomainName");
                m_objLogFile.Fatal(" " + ex.Message);
                m_objLogFile.Fatal(" " + ex.StackTrace);
            }
            return l_strDomainName;
        }//End of GetCurrentDomainName()


        /// <summary>
        /// This Function used to Stop the File Search operation which has been started
        /// If user wanted to stop the search and restart it again by manually then 
        /// it wont leads any wron behaviour
        /// </summary>
        public void StopSearch() 
        {
            try
            {
                // This only sets a flag. The running operation notices it at its next check and
                // resets it. If no operation is running, the next Search or drive-list call clears
                // it.
                m_blStopFlag = true;
            }
            catch (Exception objExp)
            {
                m_objLogFile.Fatal(" Class : FileFinder, Fun : GetCurrentDomainName");
                m_objLogFile.Fatal(" " + objExp.Message);
                m_objLogFile.Fatal(" " + objExp.StackTrace);
            }
            
        }//End of StopSearch()

        
        /// <summary>
        /// Searches local machine for the specified file.
        /// </summary>
        /// <param name="p_strMachineName">Machine name</param>
        /// <param name="p_strExtension">Extension of the file to pe searched</param>
        /// <param name="p_LstDriveLst">drive list for machine</param>
        /// <param name="f_objDtTbl">used for returning the found file details in the form of a table</param>
        private bool SearchLocalMachine(string p_strMachineName, string p_strExtension, ArrayList p_LstDriveLst, ref DataTable f_objDtTbl)
        {
            bool l_blRetVal = false;
            ManagementScope l_objManagementScope = null;
            ObjectQuery l_objQuery = null;
            double l_dbFileSize = 0;
            try
            {
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    return l_blRetVal;
                }
                l_objManagementScope = new ManagementScope("\\\\" + p_strMachineName + "\\root\\Cimv2");

                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    l_objManagementScope = null;
                    return l_blRetVal;
                }

                foreach (string l_strDrive in p_LstDriveLst)
                {
                    try
                    {
                        // The extension is lower-cased and the drive upper-cased before they go
                        // into the WQL literal. A drive entry of "c:" becomes 'C:', the form
                        // Win32_LogicalDisk reports.
                        l_objQuery = new ObjectQuery( "Select * From CIM_DataFile WHERE Drive = '" + EscapeWql(l_strDrive.ToUpper()) + "' AND Extension = '" + EscapeWql(p_strExtension.ToLower()) + "' ");
                        ManagementObjectSearcher l_objSearchQuery = new ManagementObjectSearcher(l_objManagementScope, l_objQuery);
                        ManagementObjectCollection l_objFileObjCollections = l_objSearchQuery.Get();
                        if (m_blStopFlag)
                        {
                            m_blStopFlag = false;
                            l_objSearchQuery.Dispose();
                            l_objFileObjCollections.Dispose();
                            l_objManagementScope = null;
                            return l_blRetVal;
                        }

                        // The collection is enumerated lazily, so a COMException while iterating
                        // ends only the current drive. The catch below logs it, and the loop
                        // continues with the next drive.
                        foreach (ManagementObject l_objMngObjFile in l_objFileObjCollections)
                        {
                            
                            DataRow l_dr = f_objDtTbl.NewRow();
                            l_dr["Machine name"] = p_strMachineName;
                            // A size of "0" leaves the File size cell as DBNull.
                            // RaiseFileFoundEvent reads it with "as string", so FileSize arrives
                            // as null rather than causing a cast failure.
                            if (l_objMngObjFile["FileSize"].ToString() != "0")
                            {
                                l_dbFileSize = Convert.ToDouble(l_objMngObjFile["FileSize"]);
                                // The byte count is converted to gigabytes by dividing by 1024
                                // three times, then formatted to 5 decimals. For example,
                                // 1,073,741,824 bytes gives "1.00000" and 1,048,576 bytes gives
                                // "0.00098".
                                l_dbFileSize = l_dbFileSize / 1024.0 / 1024.0 / 1024.0;
                                l_dr["File size"] = l_dbFileSize.ToString("F5");
                            }
                            // The CIM_DataFile Name property holds the full path, so GetFileName
                            // keeps only the last segment.
                            l_dr["File name"] = Path.GetFileName(l_objMngObjFile["Name"].ToString());
                            string fileName = (string)l_dr["File name"];
                            // The extension is stripped from the displayed name, so "report.txt"
                            // becomes "report". The network search keeps the full name, so the two
                            // paths report different File name values.
                            l_dr["File name"] = fileName.Remove(fileName.LastIndexOf('.'));
                            l_dr["File path"] = Path.GetFullPath(l_objMngObjFile["Name"].ToString());
                            // A stop is checked before, during and after each row. This lets a
                            // handler's StopSearch call end the search without reporting further
                            // files.
                            if (m_blStopFlag)
                            {
                                m_blStopFlag = false;
                                l_objSearchQuery.Dispose();
                                l_objFileObjCollections.Dispose();
                                l_objManagementScope = null;
                                return l_blRetVal;
                            }
                            // The event is raised before the row is added to the table. If a stop
                            // is requested from inside a handler, the file has been reported but
                            // is left out of the returned table.
                            if (null != FileFound)
                                RaiseFileFoundEvent(l_dr);

                             if (m_blStopFlag)
                             {
                                 m_blStopFlag = false;
                                 l_objSearchQuery.Dispose();
                                 l_objFileObjCollections.Dispose();
                                 l_objManagementScope = null;
                                 return l_blRetVal;
                             }
                            
                            f_objDtTbl.Rows.Add(l_dr);
                            if (m_blStopFlag)
                            {
                                m_blStopFlag = false;
                                l_objSearchQuery.Dispose();
                                l_objFileObjCollections.Dispose();
                                l_objManagementScope = null;
                                return l_blRetVal;
                            }
                        }
                        // These Dispose calls run only when a drive's results are fully
                        // enumerated. If an exception is thrown, the searcher and collection are
                        // left to finalization.
                        l_objSearchQuery.Dispose();
                        l_objFileObjCollections.Dispose();
                    }
                    catch (System.Runtime.InteropServices.COMException Com_Excep)
                    {
                        try
                        {
                            m_objLogFile.Fatal(" class : FileFinder, Function : SearchNetworkMachine");
                            m_objLogFile.Fatal(" " + Com_Excep.Message);
                            m_objLogFile.Fatal(" " + Com_Excep.StackTrace);
                            l_blRetVal = false;
                        }
                        catch
                        {
                        }
                    }
                    catch (System.Exception excep)
                    {
                        m_objLogFile.Fatal(" class : FileFinder, Function : SearchNetworkMachine");
                        m_objLogFile.Fatal(" " + excep.Message);
                        m_objLogFile.Fatal(" " + excep.StackTrace);
                        l_blRetVal = false;
                    }
                }//pLstDriveLst

                // This is reached even after a per-drive error, because those errors are caught
                // inside the loop. The true result means the loop finished, not that every drive
                // succeeded.
                l_blRetVal = true;
            }//End of try
            catch (System.Runtime.InteropServices.COMException Com_Excep)
            {
                m_objLogFile.Fatal(" class : FileFinder, Function : SearchLocalMachine");
                m_objLogFile.Fatal(" " + Com_Excep.Message);
                m_objLogFile.Fatal(" " + Com_Excep.StackTrace);
                m_objLogFile.Fatal(" " + Com_Excep.ErrorCode);
                m_objLogFile.Fatal(" " + Com_Excep.HelpLink);
                l_blRetVal = false;
            }
            catch (System.Exception excep)
            {
                m_objLogFile.Fatal(" class : FileFinder, Function : SearchLocalMachine");
                m_objLogFile.Fatal(" " + excep.Message);
                m_objLogFile.Fatal(" " + excep.StackTrace);
                l_blRetVal = false;
            }
            return l_blRetVal;
        }//End of SearchLocalMachine()



        /// <summary>
        /// Searches the network machine for the specified file
        /// </summary>
        /// <param name="p_strMachineName">Machine name</param>
        /// <param name="p_strUserName">User name</param>
        /// <param name="p_strPassword">Password</param>
        /// <param name="p_strExtension">Extension of the file to be searched</param>
        /// <param name="p_LstDriveLst">Drive list of the file</param>
        /// <param name="f_objDtTbl">used for returning the found file details in the form of a table</param>
        private bool SearchNetworkMachine(string p_strMachineName, string p_strUserName, string p_strPassword, string p_strExtension, ArrayList p_LstDriveLst, ref DataTable f_objDtTbl)
        {
            bool l_blRetVal = false;
            string l_strDomain=string.Empty;
            string l_strDrive = string.Empty;
            ManagementScope l_objManagementScope=null;
            ObjectQuery l_objOQ=null;
            double l_flFileSize = 0;
            string l_strUncpath = string.Empty;
            try
            {
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    return l_blRetVal;
                }
                l_strDomain = IPGlobalProperties.GetIPGlobalProperties().DomainName;
                ConnectionOptions l_objConOpt = new ConnectionOptions();
                l_objConOpt.EnablePrivileges = true;
                l_objConOpt.Username = l_strDomain + "\\" + p_strUserName;
                l_objConOpt.Password = p_strPassword;
                l_objConOpt.Impersonation = ImpersonationLevel.Impersonate;
                l_objConOpt.EnablePrivileges = true;
                l_objConOpt.Authentication = AuthenticationLevel.Default;
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    return l_blRetVal;
                }
                

                l_objManagementScope = new ManagementScope("\\\\" + p_strMachineName + "\\root\\Cimv2", l_objConOpt);
                // A failed connect is caught by the outer handlers, which end the whole search
                // with no rows added.
                l_objManagementScope.Connect();
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    l_objManagementScope = null;
                    return l_blRetVal;
                }

                foreach (string l_strTmpDrive in p_LstDriveLst)
                {
                    try
                    {
                        l_strDrive = l_strTmpDrive;
                        // Unlike the local query, the extension is upper-cased here. The two
                        // search paths therefore send different letter case for the same input, so
                        // keep them in step if matching behaviour matters.
                        l_objOQ = new ObjectQuery("Select * From CIM_DataFile WHERE Drive = '" + EscapeWql(l_strDrive.ToUpper()) + "' AND Extension = '" + EscapeWql(p_strExtension.ToUpper()) + "' ");
                        ManagementObjectSearcher l_objSearchQuery = new ManagementObjectSearcher(l_objManagementScope, l_objOQ);
                        ManagementObjectCollection l_objFileObjCollections = l_objSearchQuery.Get();
                        if (m_blStopFlag)
                        {
                            m_blStopFlag = false;
                            l_objSearchQuery.Dispose();
                            l_objFileObjCollections.Dispose();
                            l_objManagementScope = null;
                            return l_blRetVal;
                        }
                        foreach (ManagementObject l_objMngObjFile in l_objFileObjCollections)
                        {
                            DataRow l_dr = f_objDtTbl.NewRow();
                            l_dr["Machine name"] = p_strMachineName;
                            if (l_objMngObjFile["FileSize"].ToString() != "0")
                            {
                                l_flFileSize = Convert.ToDouble(l_objMngObjFile["FileSize"]);
                                l_flFileSize = l_flFileSize / 1024.0 / 1024.0 / 1024.0;
                                l_dr["File size"] = l_flFileSize.ToString("F5");
                            }
                            l_dr["File name"] = Path.GetFileName(l_objMngObjFile["Name"].ToString());
                            l_dr["File path"] = Path.GetFullPath(l_objMngObjFile["Name"].ToString());
                            // This builds an administrative-share path. For example, machine PC01
                            // with path C:\data\a.txt gives \\PC01\C$\data\a.txt after ':' is
                            // replaced with '$'. The result is not stored or reported.
                            l_strUncpath = "\\\\" + p_strMachineName + "\\" + (string)l_dr["File path"];
                            l_strUncpath = l_strUncpath.Replace(':', '$');

                            if (m_blStopFlag)
                            {
                                m_blStopFlag = false;
                                l_objSearchQuery.Dispose();
                                l_objFileObjCollections.Dispose();
                                l_objManagementScope = null;
                                return l_blRetVal;
                            }
                            if (null != FileFound)
                                RaiseFileFoundEvent(l_dr);

                            if (m_blStopFlag)
                            {
                                m_blStopFlag = false;
                                l_objSearchQuery.Dispose();
                                l_objFileObjCollections.Dispose();
                                l_objManagementScope = null;
                                return l_blRetVal;
                            }
                            
                            f_objDtTbl.Rows.Add(l_dr);
                            if (m_blStopFlag)
                            {
                                m_blStopFlag = false;
                                l_objSearchQuery.Dispose();
                                l_objFileObjCollections.Dispose();
                                l_objManagementScope = null;
                                return l_blRetVal;
                            }
                        }
                        l_objSearchQuery.Dispose();
                        l_objFileObjCollections.Dispose();
                    }//End of try
                    catch (System.Runtime.InteropServices.COMException Com_Excep)
                    {
                        try
                        {
                            m_objLogFile.Fatal(" class : FileFinder, Function : SearchNetworkMachine");
                            m_objLogFile.Fatal(" " + Com_Excep.Message);
                            m_objLogFile.Fatal(" " + Com_Excep.StackTrace);
                            l_blRetVal = false;
                        }
                        catch
                        {
                        }
                    }
                    catch (Exception excep)
                    {
                        m_objLogFile.Fatal(" class : FileFinder, Function : SearchNetworkMachine");
                        m_objLogFile.Fatal(" " + excep.Message);
                        m_objLogFile.Fatal(" " + excep.StackTrace);
                        l_blRetVal = false;
                    }
                }//pLstDriveLst

                l_blRetVal = true;
            }//End of try
            catch (UnauthorizedAccessException unEx)
            {
                m_objLogFile.Fatal(" class : FileFinder, Function : SearchNetworkMachine");
                m_objLogFile.Fatal(" " + unEx.Message);
                m_objLogFile.Fatal(" " + unEx.StackTrace);
                l_blRetVal = false;
            }
            catch (System.Runtime.InteropServices.COMException Com_Excep)
            {
                try
                {
                    // Failures are told apart only by whether the message text contains "RPC".
                    // This test depends on the wording of the message.
                    if (Com_Excep.Message.Contains("RPC"))
                    {
                        m_objLogFile.Fatal(" class : FileFinder, Function : SearchNetworkMachine");
                        m_objLogFile.Fatal(" RPC services may not be enabled");
                        m_objLogFile.Fatal(" " + Com_Excep.Message);
                        m_objLogFile.Fatal(" " + Com_Excep.StackTrace);
                        l_blRetVal = false;
                    }
                    else
                    {
                        m_objLogFile.Fatal(" class : FileFinder, Function : SearchNetworkMachine");
                        m_objLogFile.Fatal(" " + Com_Excep.Message);
                        m_objLogFile.Fatal(" " + Com_Excep.StackTrace);
                        l_blRetVal = false;
                    }
                }
                catch
                {
                }
            }
            catch (System.Exception excep)
            {
                m_objLogFile.Fatal(" class : FileFinder, Function : SearchNetworkMachine");
                m_objLogFile.Fatal(" " + excep.Message);
                m_objLogFile.Fatal(" " + excep.StackTrace);
                l_blRetVal = false;
            }
            return l_blRetVal;
        }//End of SearchNetworkMachine()


        /// <summary>
        /// Escapes a value for use inside a quoted WQL string literal
        /// </summary>
        private static string EscapeWql(string p_strValue)
        {
            // Backslashes are doubled first and quotes escaped second. Reversing the order would
            // double the backslash added in front of each quote. For example, a value of C:\it's
            // becomes C:\\it\'s.
            return p_strValue.Replace("\\", "\\\\").Replace("'", "\\'");
        }//End of EscapeWql()


        /// <summary>
        /// Gets the machine drive with character seperation(':')
        /// </summary>
        private string[] GetDrive(string p_strDrive)
        {
            string[] l_strTmpDrive = null;
            try
            {
                // "C:" splits into ["C", ""], leaving the drive letter at index 0.
                l_strTmpDrive = p_strDrive.Split(':');
            }
            catch (Exception excep)
            {
                m_objLogFile.Error(excep.Message);
            }
            return l_strTmpDrive;
        }//End of GetDrive()


        /// <summary>
        /// Tells wheather the given machine is accessible using ping.
        /// </summary>
        /// <param name="p_strMachineName">Name of the machine</param>
        /// <returns>true if accessible else false</returns>
        private bool IsAccessible(string p_strMachineName)
        {
            bool blRetVal = false;
            // The timeout is in milliseconds, so the reply must arrive within 5 ms. A slower host
            // is treated as not accessible.
            int pingTimeOut = 5;
            PingReply l_objPingReply = null;
            try
            {
                if (m_blStopFlag)
                {
                    m_blStopFlag = false;
                    return blRetVal;
                }
                Ping myPing = new Ping();
                l_objPingReply = myPing.Send(p_strMachineName.ToUpper(), pingTimeOut);
                // Any status other than Success, including a timeout, yields false. A name that
                // cannot be resolved throws an exception, which is logged and also yields false.
                if (l_objPingReply.Status == IPStatus.Success)
                    blRetVal = true;
            }
            catch (Exception excep)
            {
                m_objLogFile.Fatal(" Class : FileFinder, Fun : IsAccessible()");
                m_objLogFile.Fatal(" " + p_strMachineName + " is not accessible");
                m_objLogFile.Fatal(" " + excep.Message);
                m_objLogFile.Fatal(" " + excep.StackTrace);
                blRetVal = false;
            }
            return blRetVal;
            
        }//End of IsAccessible()


        //Find the details of file found and raise an event
        private void RaiseFileFoundEvent(DataRow p_dtRow)
        {
            try
            {


                // The handler is invoked inside this try block, so an exception thrown by a
                // subscriber is logged and swallowed. The search then goes on to the next file.
                if (null != FileFound)
                {
                    FileFoundEventArgs e = new FileFoundEventArgs();
                    e.MachineName = (string)p_dtRow[FileInfoColumns.MACH_NAME];
                    e.FileName = (string)p_dtRow[FileInfoColumns.FILE_NAME];
                    e.FilePath = (string)p_dtRow[FileInfoColumns.FILE_PATH];
                    // FileSize may be DBNull when the file size was zero, and "as string" turns
                    // that into null.
                    e.FileSize = p_dtRow[FileInfoColumns.FILE_SIZE] as string;
                    FileFound(this, e);
                }
            }
            catch (Exception excep)
            {
                m_objLogFile.Fatal(" Class : FileFinder, Fun : RaiseFileFoundEvent()");
                m_objLogFile.Fatal(" " + excep.Message);
                m_objLogFile.Fatal(" " + excep.StackTrace);
            }
        }
    }//End of class FileFinder


    /// <summary>
    /// Contains the names of the columns of the data table which has the file search results
    /// </summary>
    public class FileInfoColumns
    {
        public const string MACH_NAME="Machine name";
        public const string FILE_NAME="File name";
        public const string FILE_PATH="File path";
        public const string FILE_SIZE="File size";

    }//End of class FileInfoColumns


    /// <summary>
    /// Contains the columns of datatable as the fields for the whenever occurs
    /// </summary>
    public class FileFoundEventArgs : EventArgs
    {
        private string m_strMachineName;
        private string m_strFileName;
        private string m_strFilePath;
        private string m_strFileSize;

        public string MachineName
        {
            get
            {
                return m_strMachineName;
            }
            set
            {
                m_strMachineName = value;
            }
        }
        public string FileName
        {
            get
            {
                return m_strFileName;
            }
            set
            {
                m_strFileName = value;
            }
        }
        public string FilePath
        {
            get
            {
                return m_strFilePath;
            }
            set
            {
                m_strFilePath = value;
            }
        }
        public string FileSize
        {
            get
            {
                return m_strFileSize;
            }
            set
            {
                m_strFileSize = value;
            }
        }

    }


    /// <summary>
    /// This is thrown only for invalid arguments to Search. The class is internal, so outside
    /// callers see it only as Exception.
    /// </summary>
    class FileFinderException : Exception
    {
        public FileFinderException(string message)
            : base(message)
        {
        }//End of FileFinderException()
    }//End of class FileFinderException

    
    public class Impersonator : IDisposable
    {
        #region DLLImport

        private const int LOGON32_LOGON_INTERACTIVE = 2;
        private const int LOGON32_PROVIDER_DEFAULT = 0;
        private const int SECURITY_IMPERSONATION = 2;

        [DllImport("advapi32.dll", SetLastError = true)]
        private static extern int LogonUser(String lpszUserName, String lpszDomain,String lpszPassword, int dwLogonType,int dwLogonProvider, ref IntPtr phToken);

        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError=true)]
        private static extern int DuplicateToken(IntPtr hToken, int impersonationLevel, ref IntPtr hNewToken);

        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern bool RevertToSelf();

        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        private static extern bool CloseHandle(IntPtr handle);

        #endregion DLLImport

        #region Local Items

        /// <summary>
        ///     Roll back variable
        /// </summary>
        WindowsImpersonationContext impersonationContext;

        #endregion Local Items

        #region Constructor

        /// <summary>
        ///     Impersonates a valid user.
        /// </summary>
        /// <param name="userName">membername of the user as specified by the custom attribute</param>
        /// <param name="domainName">domainname of the user as specified by the custom attribute</param>
        /// <param name="password">password of the user as specified by the custom attribute</param>
        public Impersonator(string userName, string domainName, string password)
        {
            //Initialize to null
            impersonationContext = null;

            // Impersonate valid user
            ImpersonateValidUser(userName, domainName, password);

        }//End of constructor Impersonator

        #endregion

        #region IDisposable

        public void Dispose() 
        {
            // If the impersonation context is not null then move back to old context
            //Calling the Dispose method implies "I'm done using this".
            UndoImpersonation();
        }//End of Dispose()

        #endregion

        #region Private Functions

        /// <summary>
        ///     Impersonates the currently logged in user with the given user.
        /// </summary>
        private void ImpersonateValidUser(String userName, string domain, string password)
        {
            WindowsIdentity tempWindowsIdentity = null;
            IntPtr token = IntPtr.Zero;
            IntPtr tokenDuplicate = IntPtr.Zero;

            try
            {
                // The thread goes back to the process identity before logging on, so a token the
                // thread already holds does not affect the new logon.
                if (RevertToSelf())
                {
                    //Functions declared in another language (usually C/C++) must be declared  as static extern
                    if (LogonUser(userName, domain, password, LOGON32_LOGON_INTERACTIVE, LOGON32_PROVIDER_DEFAULT, ref token) != 0)
                    {
                        // The duplicated token is at impersonation level. WindowsIdentity keeps
                        // its own handle, so closing both raw handles in the finally block does
                        // not end the impersonation.
                        if (DuplicateToken(token, SECURITY_IMPERSONATION, ref tokenDuplicate) != 0)
                        {
                            tempWindowsIdentity = new WindowsIdentity(tokenDuplicate);
                            impersonationContext = tempWindowsIdentity.Impersonate();
                        }
                        else
                        {
                            throw new System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error());
                        }
                    }
                    else
                    {
                        throw new System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error());
                    }
                }
                else
                {
                    throw new System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error());
                }
            }
            //Close the handle
            finally
            {
                // Handles are released on both the success path and the failure path. Each is
                // closed only if the call that fills it has run.
                if (token!=IntPtr.Zero)
                {
                    CloseHandle(token);
                }
                if (tokenDuplicate != IntPtr.Zero)
                {
                    CloseHandle(tokenDuplicate);
                }
            }
        }//End of ImpersonateValidUser()

        /// <summary>
        ///     Stops impersonation, and reverts back to the original process identity.
        /// </summary>
        private void UndoImpersonation()
        {
            // If the impersonation context is not null then move back to old context
            if (impersonationContext != null)
            {
                // Undo returns the thread to the identity it had before impersonation. Dispose
                // must run on the same thread that created the Impersonator.
                impersonationContext.Undo();
            }
        }//End of UndoImpersonation()

        #endregion
    }//End of Impersonator class
}//End of namespace SysFileFinder.FileFinderEngine
