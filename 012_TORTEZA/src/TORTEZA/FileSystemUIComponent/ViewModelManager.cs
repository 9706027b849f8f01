using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Security.Cryptography;
using System.IO;
using TORTEZA.Storage;
using TORTEZA.StorageReaderManager;
using TORTEZA.FileSystemItems;
using System.Diagnostics;
using System.ComponentModel;
using System.Xml;
using System.Windows.Forms;
using System.Reflection;

namespace TORTEZA.FileSystemUIComponent
{
    using StorageReaderManager = TORTEZA.StorageReaderManager.StorageReaderManager;
    /// <summary>
    /// Single shared manager that maps reader IDs to open storage readers and routes reader events
    /// to the file system presenter.
    /// </summary>
    internal class ViewModelManager
    {
        /// <summary>
        /// The only instance of the ViewModelManager
        /// </summary>
        internal static ViewModelManager objVMManager;
        /// <summary>
        /// Key used to encrypt or decrypt the configuration file
        /// </summary>
        private byte[] key;
        /// <summary>
        /// Instance of a class that provides functions to handle events from the Add File View
        /// </summary>
        private AddFileViewPresenter objAddFileViewPresenter;
        /// <summary>
        /// Instance of a class that provides functions to handle events from the Add File View without browse option
        /// </summary>
        private AddFileViewWithoutBrowseOptionPresenter objAddFileViewWithoutBrowsePresenter;
        
        /// <summary>
        /// Instance of a class that provides functions to handle events 
        /// from the FileSystem Component
        /// </summary>
        private FileSystemUIComponentPresenter objFileSystemCompPresenter;
        /// <summary>
        /// Dictionary containing readerID to reader object map for all the readers
        /// </summary>
        private Dictionary<string, IStorageReader> m_dictReaderIDToReaderObjMap;
        /// <summary>
        /// Instance of the IStorageReader being used for the scan
        /// </summary>
        private IStorageReader m_StorageReader;
        /// <summary>
        /// ReaderID of the Reader for which search is being done
        /// </summary>
        private string CurrentSearchReaderID;
        /// <summary>
        /// The constructor of the ViewModelManager class
        /// </summary>
        private ViewModelManager()
        {
            //Initialize the key used to encrypt or decrypt the configuration file
            key = Encoding.ASCII.GetBytes("KEY_PLACEHOLDER_");
            m_dictReaderIDToReaderObjMap = new Dictionary<string, IStorageReader>();
        }

        /// <summary>
        /// The function that will be called to get the only instance of the ViewModelManager
        /// </summary>
        /// <returns></returns>
        internal static ViewModelManager GetManagerInstance()
        {
            // Created lazily on first call. No lock is taken, so the first call is expected from
            // one thread.
            if (objVMManager == null)
            {
                objVMManager = new ViewModelManager();
            }
            return objVMManager;
        }

        /// <summary>
        /// This function is used to decrypt the encrypted config file
        /// </summary>
        /// <param name="p_FilePath">Path for encrypted config file</param>
        /// <returns>Content of decrypted config file</returns>
        public string DecryptXMLFile(string p_FilePath)
        {
            // Stays empty only if IsXmlEncrypted throws before assigning its out value.
            string fileContent = string.Empty;

            try
            {
                // IsXmlEncrypted has already read the whole file as text. A plain file is returned
                // as that text. A missing file counts as encrypted with null content, so opening
                // it throws, the error is logged and null is returned.
                if (IsXmlEncrypted(p_FilePath, out fileContent))
                {
                    // Crate the file streams to handle the input and output files for decryption
                    FileStream streamIn = new FileStream(p_FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);

                    // Create Rijndael class to handle the text encryption
                    RijndaelManaged RMCrypto = new RijndaelManaged();

                    // The same byte array is passed as both key and IV, so the encrypting side
                    // must use these same bytes for both, with RijndaelManaged defaults (CBC mode,
                    // PKCS7 padding).
                    CryptoStream stram = new CryptoStream(streamIn, RMCrypto.CreateDecryptor(key, key), CryptoStreamMode.Read);

                    //Read the Decrypted XML File Content
                    StreamReader sr = new StreamReader(stram);
                    fileContent = sr.ReadToEnd();

                    stram.Close();
                    streamIn.Close();
                }
            }
            catch (Exception ex)
            {
                // Read or decrypt failures are logged, never thrown, so callers must handle a null
                // or empty result.
                LogError(ex);
            }

            return fileContent;
        }

        /// <summary>
        /// Check if the xml file contains any encrypted content.
        /// If yes, then the function will return true else the function will return false
        /// Also the function will modify the out param xmlString to contain the entire text from the text file
        /// </summary>
        /// <param name="p_filePath">Path of the xml file to be verified</param>
        /// <returns>true or false</returns>
        /// <remarks></remarks>
        private bool IsXmlEncrypted(string p_filePath, out string xmlString)
        {
            // Defaults to true, so a null, empty or missing path is reported as encrypted.
            bool encrypted = true;
            xmlString = null;

            if (!string.IsNullOrEmpty(p_filePath) && File.Exists(p_filePath))
            {
                xmlString = File.ReadAllText(p_filePath);
                // Detection rests only on a leading "<?xml". A plain file without the declaration,
                // or with leading whitespace, is treated as encrypted and sent through decryption.
                if (xmlString.StartsWith("<?xml"))
                {
                    encrypted = false;
                }
            }

            return encrypted;
        }
        /// <summary>
        /// Function to be calle for scanning a storage
        /// </summary>
        /// <param name="p_objPartitionToScan">Storage to be scanned</param>
        internal void Scan(PartitionInfo p_objPartitionToScan)
        {
            StorageReaderManager objStorageReaderMgr = null;
            StorageReaderParams objContainerReaderParams = null;
            StorageParams objStorageParams = null;
            FileSystemReaderParams objFileSystemReaderParams = null;
            FSReaderScanParams objFSReaderScanParams = null;
            string strFactoryClassName = null;
            string strDllName = null;
            object[] objParams = null;
            IStorageReader objStorageReader = null;
            string strDrivePath = null;

            try
            {
                objFileSystemReaderParams = new FileSystemReaderParams();
                objStorageParams = new StorageParams();
                // Takes the path of the first non-null reader in dictionary enumeration order.
                // That order is not guaranteed, and the path stays null when no reader is open.
                if (m_dictReaderIDToReaderObjMap != null && m_dictReaderIDToReaderObjMap.Count > 0)
                {
                    foreach (string strReaderID in m_dictReaderIDToReaderObjMap.Keys)
                    {
                        IStorageReader objReader = m_dictReaderIDToReaderObjMap[strReaderID];

                        if (objReader != null)
                        {
                            strDrivePath = objReader.FilePath;
                            break;
                        }
                    }
                }
                objFileSystemReaderParams.DriveFilePath = strDrivePath;
                objStorageParams.FileSystemReaderParams = objFileSystemReaderParams;
                GetClassNameFromReaderXMLFile(out strFactoryClassName, out strDllName);

                objParams = new object[1];
                objParams[0] = objStorageParams;

                objContainerReaderParams = new StorageReaderParams();
                objContainerReaderParams.DllPath = strDllName;
                objContainerReaderParams.FactoryClassName = strFactoryClassName;
                objContainerReaderParams.Parameters = objParams;
                objFSReaderScanParams = new FSReaderScanParams();
                // Needs objAddFileViewPresenter to have been set by Start; otherwise the
                // NullReferenceException is logged and no scan runs.
                objFSReaderScanParams.ScanFilter = objAddFileViewPresenter.objScanFilter;
                objStorageReaderMgr = new StorageReaderManager();
                objStorageReader = objStorageReaderMgr.GetStorageReader(objContainerReaderParams);
                RegisterReaderEvents(ref objStorageReader);
                // Kept so the private SaveFile overload reads through this reader.
                m_StorageReader = objStorageReader;
                objStorageReader.Scan(objFSReaderScanParams);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }
        /// <summary>
        /// This Function will be called on the 'File Closed' event
        /// </summary>
        /// <param name="p_strReaderID">ReaderID of the Reader which is implementing the File Container</param>
        internal void CloseFileObject(string p_strReaderID)
        {
            IStorageReader objReader=null;

            if (!string.IsNullOrEmpty(p_strReaderID)
                && m_dictReaderIDToReaderObjMap != null
                && m_dictReaderIDToReaderObjMap.ContainsKey(p_strReaderID))
            {
                objReader = m_dictReaderIDToReaderObjMap[p_strReaderID];
                // Presenter is told before the entry is removed, because the reader's FilePath is
                // needed for the notice.
                objAddFileViewPresenter.FileClosed(objReader.FilePath);
                objReader.CloseStream();
                //After the file is closed, remove the object from the dictionary
                m_dictReaderIDToReaderObjMap.Remove(p_strReaderID);
            }
        }
        /// <summary>
        /// This Function will be called to get the scan filters from the config file
        /// </summary>
        /// <returns>Scan Filters</returns>
        internal List<string> GetScanFiltersFromXML()
        {
            List<string> objFilters = null;
            string xmlString = null;
            XmlDocument objXmlDocument = null;
            XmlNodeList objResultNodeList = null;
            string filePath = null;
            try
            {
                //Object XML File
                filePath = Assembly.GetExecutingAssembly().Location;
                // Strips the assembly file name, leaving its folder. Config files are looked up in
                // its "XML" subfolder.
                filePath = filePath.Substring(0, filePath.LastIndexOf(Path.DirectorySeparatorChar));
                filePath = filePath + Path.DirectorySeparatorChar + "XML" + Path.DirectorySeparatorChar + "ScanFilters.xml";


                xmlString = DecryptXMLFile(filePath);
                objXmlDocument = new XmlDocument();
                // With no resolver, external DTDs and entities named in the config are not
                // fetched.
                objXmlDocument.XmlResolver = null;
                // LoadXml throws on null or empty text; that is logged and the method returns
                // null.
                objXmlDocument.LoadXml(xmlString);

                //Searching for filter nodes
                objResultNodeList = objXmlDocument.GetElementsByTagName("Filters");
                if (objResultNodeList != null && objResultNodeList.Count > 0)
                {                    
                    objFilters = new List<string>();
                    foreach (XmlNode objNode in objResultNodeList)
                    {                       
                        // Every Filters element needs a Text attribute. If one is missing, the
                        // exception ends the loop and the filters read so far are returned.
                        objFilters.Add(objNode.Attributes["Text"].Value.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            // Null when no Filters element exists or loading fails before the list is made.
            return objFilters;
        }
       /// <summary>
       /// The fucntion used to save the file that exists in a storage
       /// </summary>
       /// <param name="p_objFileID">FileID of the file that is supposed to be saved</param>
       /// <param name="p_strFolderPath">The path where to save the file</param>
       /// <param name="p_strFileName">The file name for the file being saved</param>
       /// <param name="p_strReaderID">The ReaderID of the Storage that contains the objec being saved</param>
       /// <returns></returns>
        internal string SaveFile(FileID p_objFileID, string p_strFolderPath, string p_strFileName, string p_strReaderID)
        {
            string strFilePath = null;
            FileStream objFileStream = null;
            byte[] bytBuffer = null;
            int newReadCount = 0;
            long size = 0;
            FileID[] objFileIDs = null;
            SysFile[] objFile = null;
            SysFile objFileToRead = null;
            IStorageReader objReader = null;
            int intChunkSize = 0;

            // All four arguments are required; otherwise null is returned and nothing is written.
            if (p_objFileID == null || string.IsNullOrEmpty(p_strFolderPath) || string.IsNullOrEmpty(p_strFileName) || string.IsNullOrEmpty(p_strReaderID))
            {
                return strFilePath;
            }
            try
            {
                objFileIDs = new FileID[1];
                objFileIDs[0] = p_objFileID;
                //Get the Reader Object pertaining to the ReaderID being passed
                if (m_dictReaderIDToReaderObjMap.ContainsKey(p_strReaderID))
                {
                    objReader = m_dictReaderIDToReaderObjMap[p_strReaderID];
                }
                // An unknown reader ID leaves objReader null, so this throws, the error is logged
                // and null is returned.
                objFile = objReader.GetFiles(objFileIDs);
                if (objFile == null)
                {
                    return strFilePath;
                }
                objFileToRead = objFile[0];
                size = 0;
                // Reads in chunks of 512000 bytes. The last chunk shrinks to the remainder: for
                // ActualSize 1200000 the reads are 512000, 512000 and 176000.
                intChunkSize = 512000;
                // An existing file of the same name is replaced.
                objFileStream = new FileStream(p_strFolderPath + Path.DirectorySeparatorChar + p_strFileName, FileMode.Create, FileAccess.Write);
                while (size < objFileToRead.ActualSize)
                {
                    try
                    {
                        if (objFileToRead.ActualSize - size < intChunkSize)
                        {
                            intChunkSize = (int)(objFileToRead.ActualSize - size);
                        }
                        newReadCount = objReader.Read(p_objFileID, out bytBuffer, size, intChunkSize);
                        // Writes bytBuffer.Length bytes, so the reader must return a buffer
                        // exactly as long as the data read.
                        objFileStream.Write(bytBuffer, 0, bytBuffer.Length);
                        // Offset advances by the count the reader reports, not the count
                        // requested.
                        size += newReadCount;
                    }
                    catch
                    {
                        // A read or write error ends the save: the partial file is closed, the
                        // error is logged below and no path is returned.
                        objFileStream.Close();
                        throw;
                    }
                }
                objFileStream.Close();
                objFileStream = null;
                strFilePath = p_strFolderPath + Path.DirectorySeparatorChar + p_strFileName;
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            return strFilePath;
        }
       /// <summary>
       /// This function registers the reader events to be received
       /// </summary>
       /// <param name="p_objReader"></param>
        private void RegisterReaderEvents(ref IStorageReader p_objReader)
        {
            // Each call adds another set of handlers; registering one reader twice delivers each
            // event twice.
            if (p_objReader != null)
            {
                // Registering reader events
                p_objReader.eFileFound += new FileFound(p_objReader_eFileFound);
                p_objReader.eFolderFound += new FolderFound(p_objReader_eFolderFound);
                p_objReader.eUpdatePercent += new UpdateProgress(p_objReader_eUpdatePercent);
            }
        }
        /// <summary>
        /// This Function will be called to get a File Object with the given ReaderID and FileID
        /// </summary>
        /// <param name="p_objFileID">FileID of the fiel whose object is to be returned</param>
        /// <param name="p_strReaderID">ReaderID of the Reader that implements the File Container</param>
        /// <returns>File</returns>
        internal SysFile GetFileObjFromFileID(FileID p_objFileID, string p_strReaderID)
        {
            SysFile objFile = null;
            FileID[] objFileID = null;
            SysFile[] objFiles = null;
            IStorageReader objReader = null;

            try
            {
                objFileID = new FileID[1];
                objFileID[0] = p_objFileID;

                //Get Reader object with the ReaderID that is being passed
                if (m_dictReaderIDToReaderObjMap != null
                    && m_dictReaderIDToReaderObjMap.ContainsKey(p_strReaderID))
                {
                    objReader = m_dictReaderIDToReaderObjMap[p_strReaderID];
                }
                if (objReader != null)
                {
                    objFiles = objReader.GetFiles(objFileID);
                }
                // Assumes GetFiles returns at least one element when not null.
                if (objFiles != null && objFiles[0] != null)
                {
                    objFile = objFiles[0];
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            return objFile;
        }
        /// <summary>
        /// This function will be called to get the list of files in the folder specified
        /// </summary>
        /// <param name="p_strReaderID">ReaderID of the Reader that implements the File Container</param>
        /// <param name="p_objFolder">Folder whose items are to be listed</param>
        internal void GetFolderItems(string p_strReaderID, SysFolder p_objFolder)
        {
            IStorageReader objReader = null;
            try
            {
                if (m_dictReaderIDToReaderObjMap != null && m_dictReaderIDToReaderObjMap.ContainsKey(p_strReaderID))
                {
                    objReader = m_dictReaderIDToReaderObjMap[p_strReaderID];
                }
                // An unknown reader ID leaves objReader null; the exception is logged and no items
                // are requested.
                objReader.GetFolderFiles(p_objFolder.FolderID);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }
        /// <summary>
        /// Picks an external viewer by a case-insensitive .pst, .ost or .edb ending of the file
        /// name. Other names are ignored.
        /// </summary>
        internal void OpenMailFileInViewer(SysFile p_objFile, string p_objReaderID)
        {
            string strSourcePath = null;
            string strPath = null;
            string strCmd = null;
            string strSeperator = ",";
            IStorageReader objReader = null;
            try
            {
                if (p_objFile != null && p_objReaderID != null)
                {
                    if (m_dictReaderIDToReaderObjMap != null && m_dictReaderIDToReaderObjMap.ContainsKey(p_objReaderID))
                    {
                        objReader = m_dictReaderIDToReaderObjMap[p_objReaderID];
                    }
                    if (objReader == null)
                    {
                        return;
                    }

                    // FileToPreview is set on the reader before a viewer is launched.
                    objReader.FileToPreview = p_objFile;
                    //Get the Source path
                    strSourcePath = objReader.FilePath;

                    strPath = Assembly.GetExecutingAssembly().Location;
                    strPath = strPath.Substring(0, strPath.LastIndexOf(Path.DirectorySeparatorChar));

                    if (!string.IsNullOrEmpty(p_objFile.Name) && p_objFile.Name.ToLower().EndsWith("PST".ToLower()))
                    {
                        // Viewer executables are expected in the same folder as this assembly.
                        LaunchViewer(p_objFile, strSourcePath, ref strPath, ref strCmd, strSeperator, "OutlookViewer", "OutlookViewer.exe");
                    }
                    else if (!string.IsNullOrEmpty(p_objFile.Name) && p_objFile.Name.ToLower().EndsWith("OST".ToLower()))
                    {
                        LaunchViewer(p_objFile, strSourcePath, ref strPath, ref strCmd, strSeperator, "OSTViewer", "OSTViewer.exe");
                    }
                    else if (!string.IsNullOrEmpty(p_objFile.Name) && p_objFile.Name.ToLower().EndsWith("EDB".ToLower()))
                    {
                        LaunchViewer(p_objFile, strSourcePath, ref strPath, ref strCmd, strSeperator, "EDBViewer", "EDBViewer.exe");
                    }
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }
        /// <summary>
        /// This function is used to launch the required .net viwer (*.pst, *.ost or *.edb)
        /// </summary>
        /// <param name="p_objFile">SysFile object that has to be spawned in an external viewer</param>
        /// <param name="p_strSourcePath">Folder path that contains the p_objFile</param>
        /// <param name="p_strPath">Path of the FileSysUIComponent calling this function</param>
        /// <param name="p_strCmd">Command with params(the p_objFile) to be passed to the external viewer</param>
        /// <param name="p_strSeperator">Seperator that is used to seperate the p_strCmd value</param>
        /// <param name="p_strViewerFolder">External viewer folder</param>
        /// <param name="p_strViewerExe">External viewer</param>
        private void LaunchViewer(SysFile p_objFile, string p_strSourcePath, 
                                    ref string p_strPath, ref string p_strCmd, 
                                    string p_strSeperator, string p_strViewerFolder, string p_strViewerExe)
        {
            ProcessStartInfo objProcessStartInfo = null;
            ObjectConverter objConverter = null;
            try
            {      
                //Location of the external viewer
                p_strPath = p_strPath + Path.DirectorySeparatorChar + p_strViewerExe;

                if (p_objFile == null)
                {
                    return;
                }
                // ready to convert the SysFile object into a string
                objConverter = new ObjectConverter();

                // ObjectConverter turns the source path and file into the single argument string
                // the viewer receives.
                p_strCmd = objConverter.ObjectToString(p_strSourcePath, p_objFile);

                objProcessStartInfo = new ProcessStartInfo();
                objProcessStartInfo.Arguments = p_strCmd;
                objProcessStartInfo.FileName = p_strPath;
                // With UseShellExecute false, FileName must point to an executable and is started
                // directly.
                objProcessStartInfo.UseShellExecute = false;
                // Started without waiting; the viewer runs independently.
                Process.Start(objProcessStartInfo);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }
        /// <summary>
        /// This function will be called when the FileSystem Component updates progress of the scan
        /// </summary>
        /// <param name="p_intPercent"></param>
        private void p_objReader_eUpdatePercent(int p_intPercent)
        {
        }
        /// <summary>
        /// This Function will be called when the FileSystemComponent finds a folder
        /// </summary>
        /// <param name="p_objFolder">SysFolder</param>
        private void p_objReader_eFolderFound(SysFolder p_objFolder)
        {
            if (objFileSystemCompPresenter != null)
            {
                objFileSystemCompPresenter.AddFolder(p_objFolder);
            }
        }
        /// <summary>
        /// This Function will be called when the FileSystemComponent finds a file
        /// </summary>
        /// <param name="p_objFile">SysFile</param>
        private void p_objReader_eFileFound(SysFile p_objFile)
        {
            if (objFileSystemCompPresenter != null)
            {
                // Found files are tagged with the ID last set by Search, even when the event comes
                // from a partition scan.
                objFileSystemCompPresenter.AddFile(p_objFile , CurrentSearchReaderID);
            }
        }

        /// <summary>
        /// This function starts reading the Filesystem
        /// </summary>
        internal List<string> Start()
        {
            string xmlString = null;
            XmlDocument objXmlDocument = null;
            XmlNodeList objResultNodeList = null;
            string filePath = null;
            bool blnUseBrowsePresenter = false;
            List<string> filePaths = null;
            try
            {
                //Get the Location of the object: StorageInput.xml
                filePath = Assembly.GetExecutingAssembly().Location;
                filePath = filePath.Substring(0, filePath.LastIndexOf(Path.DirectorySeparatorChar));
                filePath = filePath + Path.DirectorySeparatorChar + "XML" + Path.DirectorySeparatorChar + "StorageInput.xml";

                xmlString = DecryptXMLFile(filePath);
                //Create a XML Dom and initialize it by loading the xml as in-memory document
                objXmlDocument = new XmlDocument();
                objXmlDocument.XmlResolver = null;
                objXmlDocument.LoadXml(xmlString);
                //Retrieve list of all the reader input nodes
                objResultNodeList = objXmlDocument.GetElementsByTagName("ReaderInput");
                if (objResultNodeList != null && objResultNodeList.Count > 0)
                {
                    foreach (XmlNode objNode in objResultNodeList)
                    {
                        // Every ReaderInput element needs Name and InputType attributes; a missing
                        // one throws and the whole method returns null.
                        if (objNode.Attributes["Name"].Value.ToString().Equals(Common.AppSettings.ReaderName))
                        {
                            if (objNode.Attributes["InputType"].Value.ToString().Equals("File")
                            || objNode.Attributes["InputType"].Value.ToString().Equals("Folder"))
                            {
                                // "File" or "Folder" input selects the browse presenter; any other
                                // input uses the presenter without browse.
                                blnUseBrowsePresenter = true;
                                break;
                            }
                        }
                    }
                }
                {
                    if (blnUseBrowsePresenter)
                    {
                        //initialize the presenter obj
                        if (objAddFileViewPresenter == null)
                        {
                            objAddFileViewPresenter = AddFileViewPresenter.GetPresenterInstance();
                        }
                        filePaths = objAddFileViewPresenter.GiveSourceFilePath();
                        if (filePaths != null && filePaths.Count > 0)
                        {
                            // ProcessPartitions removes paths that scanned successfully, so only
                            // failed paths remain afterwards.
                            ProcessPartitions(ref filePaths);
                            if (filePaths != null)
                            {
                                // Copy of the failed paths, so the presenter gets a list apart
                                // from the one returned.
                                List<string> FileCopy = new List<string>();
                                foreach (string fileName in filePaths)
                                {
                                    FileCopy.Add(fileName);
                                }
                                objAddFileViewPresenter.RemoveFailedFileFrmCollection(FileCopy);
                            }
                        }
                        else
                        {
                            // An empty selection is returned as null.
                            filePaths = null;
                        }
                    }
                    else
                    {
                        //initialize the presenter obj
                        if (objAddFileViewWithoutBrowsePresenter == null)
                        {
                            objAddFileViewWithoutBrowsePresenter = AddFileViewWithoutBrowseOptionPresenter.GetPresenterInstance();
                        }
                        objAddFileViewWithoutBrowsePresenter.GiveFiltersForScan();
                        // filePaths is still null on this branch, so no file is scanned and null
                        // is returned.
                        ProcessPartitions(ref filePaths);
                    }
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            return filePaths;
        }
        /// <summary>
        /// This funtion will be called to process the partitions in the given files
        /// </summary>
        /// <param name="p_strPath">Paths of the files to be processed; successfully scanned paths are removed</param>
        /// <returns>True on success</returns>
        internal bool ProcessPartitions(ref List<string> p_strPath)
        {
            PartitionInfo[] objPartitions = null;
            StorageReaderManager objStorageReaderMgr = null;
            StorageReaderParams objContainerReaderParams = null;
            StorageParams objStorageParams = null;
            FileSystemReaderParams objFileSystemReaderParams = null;
            string strFactoryClassName = null;
            string strDllName = null;
            object[] objParams = null;
            IStorageReader objStorageReader = null;
            FSReaderScanParams objFSReaderScanParams = null;
            bool flag = true;
            List<string> lstScannedPaths = null;
            try
            {
                if (p_strPath != null)
                {
                    lstScannedPaths = new List<string>();
                    foreach (string filePath in p_strPath)
                    {
                        try
                        {
                            objFileSystemReaderParams = new FileSystemReaderParams();
                            objStorageParams = new StorageParams();
                            objFileSystemReaderParams.DriveFilePath = filePath;
                            objStorageParams.FileSystemReaderParams = objFileSystemReaderParams;
                            // Reader factory and DLL are read from StorageReader.xml again for
                            // each file.
                            GetClassNameFromReaderXMLFile(out strFactoryClassName, out strDllName);

                            objParams = new object[1];
                            objParams[0] = objStorageParams;

                            objContainerReaderParams = new StorageReaderParams();
                            objContainerReaderParams.DllPath = strDllName;
                            objContainerReaderParams.FactoryClassName = strFactoryClassName;
                            objContainerReaderParams.Parameters = objParams;
                            objFSReaderScanParams = new FSReaderScanParams();
                            objFSReaderScanParams.ScanFilter = objAddFileViewPresenter.objScanFilter;
                            objStorageReaderMgr = new StorageReaderManager();
                            objStorageReader = objStorageReaderMgr.GetStorageReader(objContainerReaderParams);
                            // No reader for this path: the path counts as failed and stays in the
                            // list.
                            if (objStorageReader == null)
                            {
                                flag = false;
                                continue;
                            }
                            if (objFileSystemCompPresenter == null)
                            {
                                objFileSystemCompPresenter = FileSystemUIComponentPresenter.GetPresenterInstance();
                            }
                            // File node is added before its partitions so they appear under it in
                            // the tree.
                            objFileSystemCompPresenter.AddFileNode(objStorageReader.FilePath, objStorageReader.ReaderID);
                            objPartitions = objStorageReader.GetPartitions();


                            //Add parition nodes to the tree
                            objFileSystemCompPresenter.ShowPartitions(objPartitions);
                            // A ReaderID already in the map makes Add throw. The path is then
                            // marked failed, though its tree nodes were already added.
                            m_dictReaderIDToReaderObjMap.Add(objStorageReader.ReaderID, objStorageReader);

                            // Registering reader events so that the events raised by reader could be notified
                            // that it has completed the "file found" operation
                            RegisterReaderEvents(ref objStorageReader);

                            if (!objStorageReader.Scan(objFSReaderScanParams))
                            {
                                flag = false;
                            }
                            else
                            {
                                lstScannedPaths.Add(filePath);
                            }
                        }
                        catch (Exception ex)
                        {
                            flag = false;
                            // One bad file is logged and skipped; the remaining paths are still
                            // processed.
                            Common.LogFile.Error("Innser exception while scanning " + filePath + " file..!!!");
                            LogError(ex);
                        }
                    }
                }

                // Successful paths are removed after the loop, since the list cannot change while
                // it is being enumerated.
                foreach(string str in lstScannedPaths)
                {
                    if(p_strPath.Contains(str))
                    {
                        p_strPath.Remove(str);
                    }
                }
            }
            catch (Exception ex)
            {
                flag = false;
                LogError(ex);
            }
            return flag;
        }

        /// <summary>
        /// This function will be called to log the error to file
        /// </summary>
        /// <param name="p_objExc"></param>
        private void LogError(Exception p_objExc)
        {
            if (p_objExc != null)
            {
                // Message and stack trace are logged as two separate entries.
                Common.LogFile.Error(p_objExc.Message);
                Common.LogFile.Error(p_objExc.StackTrace);
            }
        }

        /// <summary>
        /// Writes a file read through m_StorageReader, the reader set by Scan, and returns true
        /// when the copy loop finishes.
        /// </summary>
        private bool SaveFile(string p_strPath, FileID p_objFileID)
        {
            bool blnSaved = false;
            FileStream objFileStream = null;
            long lngReadCount = 0;
            int intSize = 0;
            SysFile[] objFile = null;
            FileID[] objFileIDs = null;
            SysFile objFileToRead = null;
            long size = 0;
            byte[] bytBuffer = null;
            try
            {
                if (string.IsNullOrEmpty(p_strPath) || p_objFileID == null)
                {
                    return blnSaved;
                }
                objFileIDs = new FileID[1];
                objFileIDs[0]=p_objFileID;
                objFile=m_StorageReader.GetFiles(objFileIDs);
                objFileToRead = objFile[0];
                objFileStream = new FileStream(p_strPath, FileMode.Create, FileAccess.Write);
                // Chunks of 524288 bytes. For ActualSize 1200000 the reads are 524288, 524288 and
                // 151424.
                intSize = 524288;
                while (size < objFileToRead.ActualSize)
                {
                    if (objFileToRead.ActualSize - size < intSize)
                    {
                        intSize = (int)(objFileToRead.ActualSize - size);
                    }
                    lngReadCount = m_StorageReader.Read(objFileToRead.FileID, out bytBuffer,size,intSize);
                    objFileStream.Write(bytBuffer, 0, bytBuffer.Length);
                    size += lngReadCount;
                }
                objFileStream.Close();
                objFileStream = null;
                blnSaved = true;
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            return blnSaved;
        }

        /// <summary>
        /// This function will be called to read the settings stored in the .net config file
        /// </summary>
        /// <returns></returns>
        internal void ReadAppSettings()
        {
            Common.AppSettings.Company = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("Company");
            Common.AppSettings.Product = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("Product");
            Common.AppSettings.Version = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("Version");
            Common.AppSettings.VersionSequence = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("VersionSequence");
            Common.AppSettings.ProductWebsite = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("ProductWebsite");
            Common.AppSettings.BuyWebsite = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("BuyWebsite");
            Common.AppSettings.ReaderName = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("ReaderName");
            Common.AppSettings.SupportWebsite = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("SupportWebsite");
            Common.AppSettings.ScanFileExt = SysFrame.Tools.OutlookComponent.Settings.GetSettingValue("ScanFileExt");
        }
        /// <summary>
        /// This function will be called to initialize the resource icons for the FileSystemUIComponent.
        /// </summary>
        internal void InitializeResourceIcons()
        {
            Common.ResourceIcons.InitializeResourceIcons();
        }

        /// <summary>
        /// Always returns false. The reader it makes is neither stored in the map nor given event
        /// handlers.
        /// </summary>
        internal bool ProcessScan(string p_strPath, ScanType p_ScanType, SCAN_FILTER p_ScanFilter)
        {
            bool flag = false;
            StorageReaderManager objStorageReaderMgr = null;
            StorageReaderParams objContainerReaderParams = null;
            StorageParams objStorageParams = null;
            FileSystemReaderParams objFileSystemReaderParams = null;
            string strFactoryClassName = null;
            string strDllName = null;
            object[] objParams = null;
            IStorageReader objStorageReader = null;
            FSReaderScanParams objFSReaderScanParams = null;

            try
            {
                objFileSystemReaderParams = new FileSystemReaderParams();
                objStorageParams = new StorageParams();
                objFileSystemReaderParams.DriveFilePath = p_strPath;
                objStorageParams.FileSystemReaderParams = objFileSystemReaderParams;
                GetClassNameFromReaderXMLFile(out strFactoryClassName, out strDllName);

                objParams = new object[1];
                objParams[0] = objStorageParams;

                objContainerReaderParams = new StorageReaderParams();
                objContainerReaderParams.DllPath = strDllName;
                objContainerReaderParams.FactoryClassName = strFactoryClassName;
                objContainerReaderParams.Parameters = objParams;
                objContainerReaderParams.ScanType = p_ScanType;
                objContainerReaderParams.StorageParams = objStorageParams;
                objStorageReaderMgr = new StorageReaderManager();
                objStorageReader = objStorageReaderMgr.GetStorageReader(objContainerReaderParams);
                objFSReaderScanParams = new FSReaderScanParams();
                objStorageReader.Scan(objFSReaderScanParams);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            return flag;
        }

        private void GetClassNameFromReaderXMLFile(out string p_FactoryClassName, out string p_DllName)
        {
            XmlNodeList objResultNodeList = null;
            XmlDocument objXmlDocument = null;
            string filePath = null;
            string xmlString = null;
            p_FactoryClassName = string.Empty;
            p_DllName = string.Empty;
            try
            {
                filePath = Assembly.GetExecutingAssembly().Location;
                filePath = filePath.Substring(0, filePath.LastIndexOf(Path.DirectorySeparatorChar));
                filePath = filePath + Path.DirectorySeparatorChar + "XML" + Path.DirectorySeparatorChar + "StorageReader.xml";
                if (File.Exists(filePath))
                {
                    xmlString = DecryptXMLFile(filePath);

                    // A null result from DecryptXMLFile throws here; the error is logged and both
                    // outputs stay empty.
                    if (!string.IsNullOrEmpty(xmlString.ToString()))
                    {
                        objXmlDocument = new XmlDocument();
                        objXmlDocument.XmlResolver = null;
                        objXmlDocument.LoadXml(xmlString);

                        //Searching for reader nodes
                        objResultNodeList = objXmlDocument.GetElementsByTagName("Reader");
                        if (objResultNodeList != null && objResultNodeList.Count > 0)
                        {
                            foreach (XmlNode objNode in objResultNodeList)
                            {
                                if (objNode != null
                                    && objNode.Name.ToLower() == "Reader".ToLower()
                                    && objNode.Attributes["Name"] != null
                                    && objNode.Attributes["Extensions"] != null
                                    )
                                {
                                    // With ScanFileExt set, a node must list that extension
                                    // (substring match) and have the configured reader name.
                                    // Without it, the name alone decides.
                                    if (!string.IsNullOrEmpty(Common.AppSettings.ScanFileExt))
                                    {
                                        if (!objNode.Attributes["Extensions"].Value.ToLower().Contains(Common.AppSettings.ScanFileExt.ToLower())
                                            || !(Common.AppSettings.ReaderName.ToLower() == objNode.Attributes["Name"].Value.ToLower()))
                                        {
                                            continue;
                                        }
                                        // Matching Reader elements need ClassName and Dll
                                        // attributes.
                                        p_FactoryClassName = objNode.Attributes["ClassName"].Value;
                                        p_DllName = objNode.Attributes["Dll"].Value;
                                        break;
                                    }
                                    else
                                    {
                                        if (!string.IsNullOrEmpty(Common.AppSettings.ReaderName)
                                            && objNode.Attributes["Name"].Value.ToLower() == Common.AppSettings.ReaderName.ToLower()
                                            )
                                        {
                                            p_FactoryClassName = objNode.Attributes["ClassName"].Value;
                                            p_DllName = objNode.Attributes["Dll"].Value;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }

                    objXmlDocument = null;
                    objResultNodeList = null;
                    filePath = Assembly.GetExecutingAssembly().Location;
                    filePath = filePath.Substring(0, filePath.LastIndexOf(Path.DirectorySeparatorChar));
                    // Dll name is made relative to this assembly's folder. If no reader matched,
                    // the result is that folder plus a separator.
                    filePath = filePath + Path.DirectorySeparatorChar + p_DllName;
                    p_DllName = filePath;
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            finally
            {
                objXmlDocument = null;
                objResultNodeList = null;
            }
        }

        internal void Search(Common.SearchParams p_objSearchParams)
        {
            if (p_objSearchParams == null || p_objSearchParams.ReaderIDToSelectedFoldersMap == null)
            {
                return;
            }
            //This search method will be called when the user has performed a search from the search view
            IStorageReader objReader = null;
            Dictionary<string, List<object>> dictReaderIdToRootDirToSearch = p_objSearchParams.ReaderIDToSelectedFoldersMap;
            SearchReaderParams objSearchReaderParams = null;
            try
            {
                foreach (string readerID in dictReaderIdToRootDirToSearch.Keys)
                {
                    try
                    {
                        if (m_dictReaderIDToReaderObjMap.ContainsKey(readerID))
                        {
                            // Set before Search so files found by this reader are tagged with its
                            // ID.
                            CurrentSearchReaderID = readerID;
                            objReader = m_dictReaderIDToReaderObjMap[readerID];
                            if (objReader != null)
                            {
                                objSearchReaderParams = new SearchReaderParams();

                                objSearchReaderParams.FilterType = p_objSearchParams.FilterType;
                                objSearchReaderParams.From = p_objSearchParams.From;
                                // Empty search text is passed on as null.
                                if (!string.IsNullOrEmpty(p_objSearchParams.TextToSearch))
                                {
                                    objSearchReaderParams.TextToSearch = p_objSearchParams.TextToSearch;
                                }
                                else
                                {
                                    objSearchReaderParams.TextToSearch = null;
                                }
                                objSearchReaderParams.To = p_objSearchParams.To;
                                objSearchReaderParams.FoldersToSearch = p_objSearchParams.ReaderIDToSelectedFoldersMap[readerID];

                                objReader.Search(objSearchReaderParams);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failure for one reader is logged and the next reader is still
                        // searched.
                        Common.LogFile.Error("Inner exception...!!!");
                        LogError(ex);
                    }
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }

        /// <summary>
        /// This function gets the root directory files for the Reader with the ReaderID passed
        /// </summary>
        /// <param name="p_strReaderID">Reader whose root directry items are to be found</param>
        internal void GetRootDirectoryItems(string p_strReaderID)
        {
            IStorageReader objReader = null;
            // An unknown or null-mapped ID does nothing.
            if (m_dictReaderIDToReaderObjMap != null && m_dictReaderIDToReaderObjMap.ContainsKey(p_strReaderID))
            {
                objReader = m_dictReaderIDToReaderObjMap[p_strReaderID];
            }
            if (objReader != null)
            {
                objReader.GetRootDirectoryFiles();
            }
        }
    }
}
