using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using TORTEZA.FileSystemItems;
using TORTEZA.Storage;
using TORTEZA.FileSystemReader;
using TORTEZA.FileSystemReaderManager;
using log4net;
using log4net.Config;
using QUABEVIK.Libewfcs;
using QUABEVIK.Libewfcs.StreamService;
using System.IO;

namespace TORTEZA.E01Reader
{
    /// <summary>
    /// Storage reader over an EWF image: owns the segment provider, image reader and image stream,
    /// and delegates file system parsing to the reader chosen from the boot sector.
    /// </summary>
    public class E01Reader : IStorageReader
    {
        private string m_strFilePath;
        private EWFImageStream m_objImageStream;
        private EWFImageReader m_objImageReader;
        private IFileSystemReader m_objFileSystemReader;
        private EWFSegmentFileStreamProvider m_objSegmentProvider;
        private ILog LogFile;
        private string m_strReaderID;
        private SysFile m_objFileToPreview;

        public string ReaderID
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_strReaderID; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { m_strReaderID = value; }
        }

        public string FilePath
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_strFilePath; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { m_strFilePath = value; }
        }

        public EWFImageStream ImageStream
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objImageStream; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { m_objImageStream = value; }
        }

        public EWFSegmentFileStreamProvider SegmentProvider
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objSegmentProvider; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { m_objSegmentProvider = value; }
        }


        public EWFImageReader ImageReader
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objImageReader; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { m_objImageReader = value; }
        }

        public IFileSystemReader FileSystemReader
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objFileSystemReader; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { m_objFileSystemReader = value; }
        }

        public SysFile FileToPreview
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objFileToPreview; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { m_objFileToPreview = value; }
        }

        /// <summary>
        /// Default constructor for E01Reader class
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public E01Reader()
        {
            // This constructor opens no image, so FileSystemReader stays null and every member
            // that dereferences it throws until one is assigned.
            FilePath = null;
            ImageReader = null;
            ImageStream = null;
            FileSystemReader = null;
            // generate the reader identifier as a GUID
            ReaderID = System.Guid.NewGuid().ToString();
        }

        /// <summary>
        /// Overloaded constructor for E01Reader class. Activates stream and 
        /// starts reading image.
        /// </summary>
        /// <param name="p_objFSReaderParams">File system reader parameters holding the path of the image.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public E01Reader(FileSystemReaderParams p_objFSReaderParams)
        {
            LogFile = log4net.LogManager.GetLogger("E01 Reader");
            // Logging is configured on every construction from the application configuration; the
            // logger is only created in this constructor, so the default constructor leaves
            // LogFile null.
            XmlConfigurator.Configure();
            FileSystemReaderManager.FileSystemReaderManager objFSReaderMgr = new FileSystemReaderManager.FileSystemReaderManager();

            FilePath = p_objFSReaderParams.DriveFilePath;
            SegmentProvider = new EWFSegmentFileStreamProvider();

            // Order matters: the stream wraps the image reader, which wraps the segment provider,
            // and CloseStream releases them in the reverse order.
            ImageReader = new EWFImageReader(SegmentProvider, FilePath);
            ImageStream = new EWFImageStream(ImageReader);

            // generate the reader identifier as a GUID
            ReaderID = System.Guid.NewGuid().ToString();
            // The identifier is copied into the params before the file system reader is requested
            // so that reader carries the same identifier as this instance.
            p_objFSReaderParams.ReaderID = ReaderID;
            // Reads 512 bytes from the stream's current position, which is the image start on a
            // fresh stream; the manager picks the file system reader from these bytes.
            p_objFSReaderParams.BootSectorBlock = GetBootSectorBlock(ImageStream);

            FileSystemReader = objFSReaderMgr.GetFileSystemReader(p_objFSReaderParams);
            
            // The manager is used once; the reader it returned is kept in FileSystemReader.
            objFSReaderMgr = null;
        }

        /// <summary>
        /// Function to read a particular file inside the drive.
        /// </summary>
        /// <param name="p_objFileID">Identifier of the file whose data is to 
        /// be read.</param>
        /// <param name="p_btBuffer">Out parameter which return byte stream read.</param>
        /// <param name="p_lngOffset">Offset from where to start reading.</param>
        /// <param name="p_intSize">Size of data to be read.</param>
        /// <returns>Returns no of bytes actually read.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int Read(FileID p_objFileID, out byte[] p_btBuffer, long p_lngOffset, int p_intSize)
        {
            p_btBuffer = null;

            // No null check on FileSystemReader; a reader built with the default constructor
            // throws here.
            return FileSystemReader.Read(p_objFileID, out p_btBuffer, p_lngOffset, p_intSize);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int Read(out byte[] p_btBuffer, long p_lngOffset, int p_intSize)
        {
            p_btBuffer = null;

            // FileToPreview must be set before calling this overload, or the FileID access throws.
            return FileSystemReader.Read(FileToPreview.FileID, out p_btBuffer, p_lngOffset, p_intSize);
        }

        /// <summary>
        /// Function to get the details of looked up files
        /// </summary>
        /// <param name="p_objFileIDs">Identifiers of the files to look up.</param>
        /// <returns>Details of the looked up files.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public SysFile[] GetFiles(FileID[] p_objFileIDs)
        {
            return FileSystemReader.ReadFileNodes(p_objFileIDs);
        }

        /// <summary>
        /// Function to search files of file system with a file name fragment.
        /// </summary>
        /// <param name="p_objSearchReaderParams">Folders to search, name fragment, filter type and time range.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Search(SearchReaderParams p_objSearchReaderParams)
        {
            // Only files directly inside each listed folder are examined; subfolders are not
            // descended into.
            List<object> objFolders = null;
            object[] objFiles = null;
            // Declared outside the loop, so when FilterType is not none and matches none of
            // created, modified or lastaccess, the value from the previous file is reused, and the
            // first file compares against DateTime.MinValue.
            DateTime dtForCondition = DateTime.MinValue;
            SysFile objSysFile = null;
            EDBFile objEDBFile = null;

            // validate all incoming parameters
            if (p_objSearchReaderParams == null || p_objSearchReaderParams.FoldersToSearch == null
                || p_objSearchReaderParams.From.Equals(DateTime.MinValue) || p_objSearchReaderParams.From.Equals(DateTime.MaxValue))
                return;

            // Three nested try blocks keep one bad folder or file from ending the whole search;
            // each failure is logged and the loop moves on.
            try
            {
                // iterate the folder search list
                objFolders = p_objSearchReaderParams.FoldersToSearch;
                // Throws InvalidCastException inside the outer try if the list holds anything
                // other than SysFolder, which stops the whole search.
                foreach (SysFolder objFolder in objFolders)
                {
                    try
                    {
                        // get the file objects of the folder
                        objFiles = this.FileSystemReader.GetFolderObjects(objFolder.FolderID);
                        if (objFiles != null && objFiles.Length > 0)
                        {
                            // iterate the file collection
                            foreach (object objFile in objFiles)
                            {
                                try
                                {
                                    // verify if the collected instance is a file object
                                    if (objFile != null && objFile.GetType() == typeof(SysFile))
                                    {
                                        // typecast the object
                                        objSysFile = (SysFile)objFile;
                                        // validate if caller has passed filter type as e.g "created" for file created time
                                        if (!p_objSearchReaderParams.FilterType.ToString().ToLower().Equals("none"))
                                        {
                                            // set times of search based on calling filter type
                                            if (p_objSearchReaderParams.FilterType.ToString().ToLower().Equals("created"))
                                                dtForCondition = objSysFile.Created;
                                            else if (p_objSearchReaderParams.FilterType.ToString().ToLower().Equals("modified"))
                                                dtForCondition = objSysFile.Modified;
                                            else if (p_objSearchReaderParams.FilterType.ToString().ToLower().Equals("lastaccess"))
                                                dtForCondition = objSysFile.LastAccess;

                                            // validate if file times are within the request time range
                                            if (dtForCondition >= p_objSearchReaderParams.From && dtForCondition <= p_objSearchReaderParams.To)
                                            {
                                                // caller may search for a file fragment e.g "abc" in complete
                                                // search file included "abcd.exe"
                                                if (!string.IsNullOrEmpty(objSysFile.Name) && !string.IsNullOrEmpty(p_objSearchReaderParams.TextToSearch)
                                                    && objSysFile.Name.ToLower().Contains(p_objSearchReaderParams.TextToSearch.ToLower()))
                                                {
                                                    // With a time filter, an empty search text accepts
                                                    // every file in range; without a time filter, an
                                                    // empty search text matches nothing.
                                                    if (eFileFound != null)
                                                        eFileFound(objSysFile);
                                                }
                                                else if (string.IsNullOrEmpty(p_objSearchReaderParams.TextToSearch))
                                                {
                                                    if (eFileFound != null)
                                                        eFileFound(objSysFile);
                                                }
                                            }
                                        }
                                        else
                                        {
                                            // caller may search for a file fragment e.g "abc" in complete
                                            // search file included "abcd.exe"
                                            if (!string.IsNullOrEmpty(objSysFile.Name) && !string.IsNullOrEmpty(p_objSearchReaderParams.TextToSearch)
                                                && objSysFile.Name.ToLower().Contains(p_objSearchReaderParams.TextToSearch.ToLower()))
                                            {
                                                if (eFileFound != null)
                                                    eFileFound(objSysFile);
                                            }
                                        }
                                    }
                                    else if (objFile != null && objFile.GetType() == typeof(EDBFile))
                                    {
                                        // typecast the object
                                        objEDBFile = (EDBFile)objFile;
                                        // validate if caller has passed filter type as e.g "created" for file created time
                                        if (!p_objSearchReaderParams.FilterType.ToString().ToLower().Equals("none"))
                                        {
                                            // set times of search based on calling filter type
                                            if (p_objSearchReaderParams.FilterType.ToString().ToLower().Equals("created"))
                                                dtForCondition = objEDBFile.Created;
                                            else if (p_objSearchReaderParams.FilterType.ToString().ToLower().Equals("modified"))
                                                dtForCondition = objEDBFile.Modified;
                                            else if (p_objSearchReaderParams.FilterType.ToString().ToLower().Equals("lastaccess"))
                                                dtForCondition = objEDBFile.LastAccess;

                                            // validate if file times are within the request time range
                                            if (dtForCondition >= p_objSearchReaderParams.From && dtForCondition <= p_objSearchReaderParams.To)
                                            {
                                                // caller may search for a file fragment e.g "abc" in complete
                                                // search file included "abcd.exe"
                                                if (!string.IsNullOrEmpty(objEDBFile.Name) && !string.IsNullOrEmpty(p_objSearchReaderParams.TextToSearch)
                                                    && objEDBFile.Name.ToLower().Contains(p_objSearchReaderParams.TextToSearch.ToLower()))
                                                {
                                                    if (eFileFound != null)
                                                        eFileFound(objEDBFile);
                                                }
                                                else if (string.IsNullOrEmpty(p_objSearchReaderParams.TextToSearch))
                                                {
                                                    if (eFileFound != null)
                                                        eFileFound(objEDBFile);
                                                }
                                            }
                                        }
                                        else
                                        {
                                            // caller may search for a file fragment e.g "abc" in complete
                                            // search file included "abcd.exe"
                                            if (!string.IsNullOrEmpty(objEDBFile.Name) && !string.IsNullOrEmpty(p_objSearchReaderParams.TextToSearch)
                                                && objEDBFile.Name.ToLower().Contains(p_objSearchReaderParams.TextToSearch.ToLower()))
                                            {
                                                if (eFileFound != null)
                                                    eFileFound(objEDBFile);
                                            }
                                        }
                                    }
                                }
                                catch (Exception excE)
                                {
                                    LogFile.Error("Exception iterating File Collection..!!!");
                                    LogFile.Error(excE.Message);
                                    LogFile.Error(excE.StackTrace);
                                }
                            }
                        }
                    }
                    catch (Exception excF)
                    {
                        LogFile.Error("Exception iterating Folder Collection..!!!");
                        LogFile.Error(excF.Message);
                        LogFile.Error(excF.StackTrace);
                    }
                }
            }
            catch (Exception exc)
            {
                LogFile.Error(exc.Message);
                LogFile.Error(exc.StackTrace);
            }
        }

        /// <summary>
        /// Function to list the files under a folder
        /// </summary>
        /// <param name="p_objFolderID">FolderID whose files need to be listed</param>
        /// <returns>True if successful</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool GetFolderFiles(FolderID p_objFolderID)
        {
            // Unlike Search, a null result from GetFolderObjects is not checked and the foreach
            // throws NullReferenceException.
            object[] objFiles = null;
            bool bSuccess = false;
            SysFile objFile = null;

            objFiles = this.FileSystemReader.GetFolderObjects(p_objFolderID);
            foreach (object objNode in objFiles)
            {
                if (objNode != null)
                {
                    // Exact type match on SysFile or EDBFile; the cast to SysFile below requires
                    // EDBFile to derive from SysFile.
                    if (objNode.GetType() == typeof(SysFile) || objNode.GetType() == typeof(EDBFile))
                    {
                        objFile = (SysFile)objNode;
                        if (eFileFound != null)
                            eFileFound(objFile);
                    }
                }
            }
            // Always true once the loop completes; failures surface as exceptions instead of
            // false.
            bSuccess = true;

            return bSuccess;
        }

        /// <summary>
        /// Function to list all subfolders under a particular folder
        /// </summary>
        /// <param name="p_objFolderID">FolderID of the folder whose subfolders need to be listed</param>
        /// <returns>List of subfolders</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public List<SysFolder> GetSubFolders(FolderID p_objFolderID)
        {
            List<SysFolder> objFolders = null;

            /***CURRENTLY DOES NOT HAVE FUNCTIONALITY TO LIST UNDELETED/UNALLOCATED FOLDERS***/

            return objFolders;
        }

        /// <summary>
        /// Function to start scan of partition.
        /// </summary>
        /// <returns>Returns true if scan is successful.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Scan(FSReaderScanParams p_objScanParams)
        {
            bool bReturn = false;

            try
            {
                // Reopens the stream chain only if CloseStream released it; otherwise the existing
                // stream is reused.
                InitializeStream();

                // subscribe for events, once however often Scan is called
                this.FileSystemReader.eGetBufferEvent -= FileSystemReader_eGetBufferEvent;
                this.FileSystemReader.eFileFoundEvent -= FileSystemReader_eFileFoundEvent;
                this.FileSystemReader.eFolderFoundEvent -= FileSystemReader_eFolderFoundEvent;
                this.FileSystemReader.eUpdatePercent -= FileSystemReader_eUpdatePercent;
                this.FileSystemReader.eGetBufferEvent += FileSystemReader_eGetBufferEvent;
                this.FileSystemReader.eFileFoundEvent += FileSystemReader_eFileFoundEvent;
                this.FileSystemReader.eFolderFoundEvent += FileSystemReader_eFolderFoundEvent;
                this.FileSystemReader.eUpdatePercent += FileSystemReader_eUpdatePercent;

                // The scan runs synchronously; found items and progress reach subscribers through
                // the handlers above while NormalScan is running.
                if (this.FileSystemReader.NormalScan(p_objScanParams) == true)
                    bReturn = true;
            }
            catch (Exception excE)
            {
                LogFile.Error(excE.Message);
                LogFile.Error(excE.StackTrace);
            }

            return bReturn;
        }

        /// <summary>
        /// Event handler for the file system reader's UpdatePercentage event
        /// </summary>
        /// <param name="Percent">Current scan progress in percent.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FileSystemReader_eUpdatePercent(int Percent)
        {
            if (eUpdatePercent != null)
                eUpdatePercent(Percent);
        }

        /// <summary>
        /// Event handler for the file system reader's Folder Found event
        /// </summary>
        /// <param name="objFolder">The folder that was found.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FileSystemReader_eFolderFoundEvent(SysFolder objFolder)
        {
            if (eFolderFound != null)
                eFolderFound(objFolder);
        }

        /// <summary>
        /// Event handler for th file system reader's File Found event
        /// </summary>
        /// <param name="objFile">The file that was found.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FileSystemReader_eFileFoundEvent(SysFile objFile)
        {
            if (eFileFound != null)
                eFileFound(objFile);
        }

        /// <summary>
        /// Function to retrieve all the partitions in the image
        /// </summary>
        /// <returns>The partitions of the image.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public PartitionInfo[] GetPartitions()
        {
            PartitionInfo[] objPartitions = null;
            PartitionInfo objPartition = null;
            byte[] btBootSector = null;
            long lngOrigPosition = 0;
            long lngCurSectorStartOffset = 0;

            // The stream position is saved and restored so reading the boot sector does not
            // disturb a read in progress, such as during a scan.
            lngOrigPosition = this.ImageStream.Position;
            this.ImageStream.Seek(0, SeekOrigin.Begin);
            btBootSector = GetBootSectorBlock(this.ImageStream);
            // The starting sector offset is always 0: the image is handled as one volume beginning
            // at its first byte.
            objPartition = FileSystemReader.GetPartitionInfo(btBootSector, lngCurSectorStartOffset);
            // since in E01 images there would only be a single partition
            // we fill the rest of the details
            objPartitions = new PartitionInfo[1];
            // Always exactly one entry, even when GetPartitionInfo returns null.
            objPartitions[0] = objPartition;
            this.ImageStream.Position = lngOrigPosition;
            return objPartitions;
        }

        /// <summary>
        /// Function to recieve the buffer from file system reader
        /// </summary>
        /// <param name="btBuffer">Out parameter which returns the bytes read.</param>
        /// <param name="lngOffset">Offset in the image from where to start reading.</param>
        /// <param name="lngSize">Size of data to be read.</param>
        /// <returns>Number of bytes actually read.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private int FileSystemReader_eGetBufferEvent(out byte[] btBuffer, long lngOffset, long lngSize)
        {
            int intBytesRead = 0;
            btBuffer = null;

            try
            {
                // Allocated at the full requested size even when the offset is past the end; the
                // caller must use the returned count, not the buffer length.
                btBuffer = new byte[lngSize];
                // check to see if the required offset is available
                if (lngOffset < ImageStream.Length)
                {
                     ImageStream.Seek(lngOffset, SeekOrigin.Begin);
                    // The long size is truncated by the int cast; requests above int.MaxValue
                    // would fail at the allocation above first.
                    intBytesRead = ImageStream.Read(btBuffer, 0, (int)lngSize);
                }
            }

            catch (System.IO.IOException excI)
            {
                LogFile.Error("Exception in accessing file..!!!");
                LogFile.Error(excI.Message);
                LogFile.Error(excI.StackTrace);
            }
            catch (Exception exc)
            {
                LogFile.Error(exc.Message);
                LogFile.Error(exc.StackTrace);
            }

            // Errors are logged and reported as 0 bytes read, which the caller cannot tell apart
            // from end of image.
            return intBytesRead;
        }

        /// <summary>
        /// Fucntion to get the files at the root directory
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void GetRootDirectoryFiles()
        {
            // A null list or no subscribers emits nothing; null entries are skipped.
            List<SysFile> objFiles = null;

            if (this.FileSystemReader != null)
            {
                objFiles = this.FileSystemReader.GetRootDirectoryFiles();

                if (objFiles != null && this.eFileFound != null)
                {
                    foreach (SysFile objFile in objFiles)
                    {
                        if (objFile != null)
                            this.eFileFound(objFile);
                    }
                }
            }
        }

        /// <summary>
        /// Function to read the boot sector from a stream
        /// </summary>
        /// <param name="p_objStream">The stream whose boot sector needs to be retreived</param>
        /// <returns>A buffer array that represents the boot sector bytes</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private byte[] GetBootSectorBlock(EWFImageStream p_objStream)
        {
            // A null stream or a read failure returns null, or a partly filled block, instead of
            // throwing; the bytes read are not checked.
            byte[] btBootBlock = null;
            try
            {
                if (p_objStream != null)
                {
                    // read 512 bytes from the current position into the buffer
                    btBootBlock = new byte[512];
                    p_objStream.Read(btBootBlock, 0, 512);
                }
            }
            catch (Exception exc)
            {
                LogFile.Error(exc.Message);
                LogFile.Error(exc.StackTrace);
            }

            return btBootBlock;
        }

        /// <summary>
        /// Function to close the image stream. Frees up memory resources.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void CloseStream()
        {
            // Each member is nulled after closing so InitializeStream can tell the chain must be
            // rebuilt and a second call does nothing.
            if (ImageStream != null)
            {
                ImageStream.Close();
                ImageStream = null;
            }
            if (ImageReader != null)
            {
                ImageReader.Close();
                ImageReader = null;
            }
            if (SegmentProvider != null)
            {
                SegmentProvider.Close();
                SegmentProvider = null;
            }
        }

        /// <summary>
        /// Function to open the image stream if it is not open yet.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeStream()
        {
            if (ImageStream == null)
            {
                SegmentProvider = new EWFSegmentFileStreamProvider();
                ImageReader = new EWFImageReader(SegmentProvider, FilePath);
                ImageStream = new EWFImageStream(ImageReader);
            }
        }

        /// <summary>
        /// Event that is fired when a file object is located during search/scan.
        /// </summary>
        public event FileFound eFileFound;

        /// <summary>
        /// Event that is fired when a folder object is located during scan.
        /// </summary>
        public event FolderFound eFolderFound;

        /// <summary>
        /// Event that is fired to update scan progress
        /// </summary>
        public event UpdateProgress eUpdatePercent;
    }
}
