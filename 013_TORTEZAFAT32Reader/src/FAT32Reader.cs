/*
 * Parses a FAT32 volume that it reads only through the eGetBufferEvent delegate, which returns the
 * bytes found at a given byte offset. The parameterised constructor reads the volume geometry from
 * the boot sector. NormalScan then parses the directory at RootDirOffset with ReadNode, which
 * walks 32-byte entries cluster by cluster along the FAT chain, builds SysFolder, SysFile and
 * EDBFile objects, raises the found events and queues subfolders; the queue is drained breadth
 * first. Found items go into shared maps keyed by folder sector number and by directory-entry byte
 * offset, which GetFolderObjects, ReadFileNodes, GetRootDirectoryFiles, path building and Read all
 * rely on.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.IO;
using static TORTEZA.FAT32Reader.FAT32CommonStructures;
using log4net;
using TORTEZA.FileSystemReader;
using TORTEZA.FileSystemItems;

namespace TORTEZA.FAT32Reader
{
    /// <summary>
    /// This interface defined contracts that will be implemented by the devloper
    /// needed to implement FSReader interface for FAT32 File System.
    /// </summary>
    public class FAT32Reader : IFileSystemReader
    {
        #region Data Members
        /// <summary>
        /// Raw boot sector; ReadMetaData parses it in the parameterised constructor, so it must be
        /// set before any geometry value is used.
        /// </summary>
        private byte[] m_btBootSectorBlock;//Holds the boot sector
        /// <summary>
        /// Key is a folder node number, which is the sector number of the folder's first cluster
        /// (the root uses RootDirOffset / BytesPerSector). AddObjectInCollection also stores an
        /// empty list for every folder it adds, so a folder with no children still has a key.
        /// </summary>
        private Dictionary<long, List<object>> m_dictFolderToSubObjectsMap;//Holds the folder Id and its sub objects   
        private short m_shrtBytesPerSector;//Size of a sector
        private byte m_btSectorsPerCluster;
        /// <summary>
        /// BytesPerSector * SectorsPerCluster, e.g. 512 * 8 = 4096; each directory cluster read and
        /// each step of Read moves by this amount.
        /// </summary>
        private int m_intBytesPerCluster;
        private int m_intNoOfReservedSectors;
        private byte m_btNoOfFATs;
        /// <summary>
        /// Together with BytesPerSector this gives the FAT's entry count used by
        /// IsValidDataCluster, and with NoOfFATs it places the data area.
        /// </summary>
        private int m_intSectorsPerFAT;//Sectors available in FAT
        private int m_intRootDirFirstCluster;
        private int m_intNoOfMFTEntries;//No of MFT entries
        private int m_intMFTStartOffset;//How many Bytes before start of the MFT entries
        /// <summary>
        /// Byte offset of cluster 2, the start of the data area: (reserved sectors + FAT count *
        /// SectorsPerFAT) * BytesPerSector. Every cluster number n in this file maps to
        /// RootDirOffset + (n - 2) * BytesPerCluster.
        /// </summary>
        private long m_lngRootDirOffset;//Offset where Root directory of the image/Disk starts           
        private ILog LogFile;
        private int m_intTotalMFTEntries;//ToTal no of MFT entries
        /// <summary>
        /// Key is the decimal text of a file's node number, which is the byte offset of its 32-byte
        /// directory entry; when the same key comes twice the first object is kept.
        /// </summary>
        private Dictionary<string, object> m_dictFileIDToFileObjMap;//Holds file Id and file object  
        /// <summary>
        /// Keyed by the folder node number cast to int; GetParentName climbs this map to build
        /// paths, so a parent must be added before its children are named.
        /// </summary>
        private Dictionary<int, SysFolder> m_dictFolderIDToFolderObjMap;//Holds the FolderID to its Object                
        /// <summary>
        /// True while ReadNode is parsing a continuation cluster of a directory;
        /// CalculateFolderInfo reads it to choose the parent id, and ReadNode resets it when a
        /// cluster is done.
        /// </summary>
        private bool m_blDataExceedInNextCluster;//checks if Data exceeds in next cluster
        /// <summary>
        /// Folders found by ReadNode wait here; NormalScan keeps calling ProcessChildNodes until it
        /// is empty, which gives a breadth-first walk.
        /// </summary>
        private Queue<SysFolder> m_objSubDirectories;//Holds reference to subdirectories
        /// <summary>
        /// When ALL is false, ReadNode keeps only files whose extension has its flag set.
        /// </summary>
        private SCAN_FILTER m_stScanFilter;//Scan Filter Structure
        private string m_strReaderID;
        /// <summary>
        /// Byte offsets of directory clusters already parsed in this scan. ReadNode returns at once
        /// when Add reports a duplicate, so a FAT chain that loops or a folder entry that points
        /// back at an ancestor cannot be parsed twice. NormalScan clears it.
        /// </summary>
        private HashSet<long> m_setReadDirOffsets;//Directory offsets already read in the current scan
        /// <summary>
        /// Raised before each recursive ReadNode call for a directory's next cluster and lowered
        /// after it, so it counts the continuation clusters followed from the directory's first
        /// cluster.
        /// </summary>
        private int m_intDirChainDepth;//Clusters followed in the current directory chain
        /// <summary>
        /// 65536 entries of 32 bytes, 2,097,152 bytes. With 4096-byte clusters ReadNode follows the
        /// next cluster only while depth * 4096 is below this, i.e. at most 512 continuation
        /// clusters.
        /// </summary>
        private const int MAX_DIRECTORY_BYTES = 65536 * 32;//Largest directory size allowed by FAT
        #endregion

        #region Events
        /// <summary>
        /// Event updating scanning percentage.
        /// </summary>
        public event UpdatePercent eUpdatePercent;
        #endregion

        #region Public Properties

        /// <summary>
        /// This property holds Boot Sector
        /// </summary>
        /// <returns></returns>
        public byte[] BootSectorBlock
        {
            get { return m_btBootSectorBlock; }
            set { m_btBootSectorBlock = value; }
        }

        public string ReaderID
        {
            // Copied into the FolderID that CalculateFileInfo builds for each file's parent.
            get { return m_strReaderID; }
            set { m_strReaderID = value; }
        }

        /// <summary>
        /// Holds Scan Filter Property
        /// </summary>
        public SCAN_FILTER ScanFilter
        {
            get { return m_stScanFilter; }
            set { m_stScanFilter = value; }
        }

        #region FAT32 Reader Specific

        /// <summary>
        /// Dictionary of FileID to the corresponding its File Node Object
        /// </summary>
        public Dictionary<string, object> FileIDToFileObjMap
        {
            get { return m_dictFileIDToFileObjMap; }
            set { m_dictFileIDToFileObjMap = value; }
        }

        /// <summary>
        /// Dictionary of folder ID to the corresponding its Folder Node Object
        /// </summary>
        public Dictionary<int, SysFolder> FolderIDToFolderObjMap
        {
            get { return m_dictFolderIDToFolderObjMap; }
            set { m_dictFolderIDToFolderObjMap = value; }
        }

        /// <summary>
        /// Queue of subdirectories.
        /// </summary>
        public Queue<SysFolder> SubDirectories
        {
            get { return m_objSubDirectories; }
            set { m_objSubDirectories = value; }
        }

        /// <summary>
        /// Dictionary variable that holds folder ids with its subobjects 
        /// </summary>
        public Dictionary<long, List<object>> FolderToSubObjectsMap
        {
            get { return m_dictFolderToSubObjectsMap; }
            set { m_dictFolderToSubObjectsMap = value; }
        }

        /// <summary>
        /// Size of a sector
        /// </summary>
        public short BytesPerSector
        {
            get { return m_shrtBytesPerSector; }
            set { m_shrtBytesPerSector = value; }
        }

        /// <summary>
        /// Checks if Data exceeds in next cluster
        /// </summary>
        public bool DataExceedInNextCluster
        {
            get { return m_blDataExceedInNextCluster; }
            set { m_blDataExceedInNextCluster = value; }
        }

        /// <summary>
        /// First cluster availble for root directory
        /// </summary>
        public int RootDirFirstCluster
        {
            get { return m_intRootDirFirstCluster; }
            set { m_intRootDirFirstCluster = value; }
        }

        /// <summary>
        /// Sectors per FAT
        /// </summary>
        public int SectorsPerFAT
        {
            get { return m_intSectorsPerFAT; }
            set { m_intSectorsPerFAT = value; }
        }

        /// <summary>
        /// Total FATs
        /// </summary>
        public byte NoOfFATs
        {
            get { return m_btNoOfFATs; }
            set { m_btNoOfFATs = value; }
        }

        /// <summary>
        /// Sectors Available before first FAT
        /// </summary>
        public int NoOfReservedSectors
        {
            get { return m_intNoOfReservedSectors; }
            set { m_intNoOfReservedSectors = value; }
        }

        /// <summary>
        /// Sectors Per Cluster
        /// </summary>
        public byte SectorsPerCluster
        {
            get { return m_btSectorsPerCluster; }
            set { m_btSectorsPerCluster = value; }
        }

        /// <summary>
        /// Bytes Per Cluster
        /// </summary>
        public int BytesPerCluster
        {
            get { return m_intBytesPerCluster; }
            set { m_intBytesPerCluster = value; }
        }

        /// <summary>
        /// Root directory offset
        /// </summary>
        public long RootDirOffset
        {
            get { return m_lngRootDirOffset; }
            set { m_lngRootDirOffset = value; }
        }

        /// <summary>
        /// How much many bytes from start of the image before data offset
        /// </summary>
        public int MFTStartOffset
        {
            get { return m_intMFTStartOffset; }
            set { m_intMFTStartOffset = value; }
        }

        /// <summary>
        /// Total No of MFT Entries
        /// </summary>
        public int TotalMFTEntries
        {
            get { return m_intTotalMFTEntries; }
            set { m_intTotalMFTEntries = value; }
        }

        /// <summary>
        /// total no of Mft entries that we read
        /// </summary>
        public int NoOfMFTEntries
        {
            get { return m_intNoOfMFTEntries; }
            set { m_intNoOfMFTEntries = value; }
        }


        #endregion FAT32 Reader Specific
        #endregion Public Property

        #region Constructor
        /// <summary>
        /// Default Constructor.
        /// </summary>
        public FAT32Reader()
        {
            // Geometry is not read here; -1 in BytesPerSector and BytesPerCluster marks it as
            // unset until BootSectorBlock is given and parsed.
            BootSectorBlock = null;
            BytesPerSector = -1;
            BytesPerCluster = -1;
            FolderToSubObjectsMap = new Dictionary<long, List<object>>();
            FileIDToFileObjMap = new Dictionary<string, object>();
            ReaderID = string.Empty;
            m_setReadDirOffsets = new HashSet<long>();
            LogFile = log4net.LogManager.GetLogger("FAT32 Reader");
        }

        /// <summary>
        /// Parameterised constructor which accepts the reader parameters
        /// holding the boot sector and the reader id.
        /// </summary>
        public FAT32Reader(FileSystemReaderParams p_objFSReaderParams)
        {
            this.BootSectorBlock = p_objFSReaderParams.BootSectorBlock;
            // ReadMetaData parses the block assigned just above, so this order must stay; it
            // touches no map, so creating the maps afterwards is fine.
            ReadMetaData();
            FolderToSubObjectsMap = new Dictionary<long, List<object>>();
            FileIDToFileObjMap = new Dictionary<string, object>();
            SubDirectories = new Queue<SysFolder>();
            m_setReadDirOffsets = new HashSet<long>();
            ReaderID = p_objFSReaderParams.ReaderID;
            LogFile = log4net.LogManager.GetLogger("FAT32 Reader");
        }

        #endregion Constructor

        #region Public Functions

        /// <summary>
        /// This function returns all the SysFile objecs that are contained under the Root Folder.
        /// </summary>
        /// <returns>List of SysFile objects.</returns>
        public List<SysFile> GetRootDirectoryFiles()
        {
            // Returns null, not an empty list, when the root has no visible file or the root key
            // is absent.
            List<SysFile> lstRootDirFiles = null;
            List<object> lstFSItems = null;
            SysFile objFile = null;
            // The root's key is its sector number. Example: 32 reserved sectors, 2 FATs of 1000
            // sectors, 512-byte sectors give RootDirOffset 1,040,384 and key 2032, the same value
            // CalculateFileInfo computes for files whose parent cluster is 2.
            if (FolderToSubObjectsMap.TryGetValue(RootDirOffset / BytesPerSector, out lstFSItems))
            {
                foreach (object objItem in lstFSItems)
                {
                    // The exact runtime type name is compared, so EDBFile objects stored in the
                    // same list are not returned here.
                    if ((objItem != null) && objItem.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
                    {
                        objFile = (SysFile)objItem;
                        // Names starting with "$" are left out of the result.
                        if ((objFile != null) && (!string.IsNullOrEmpty(objFile.Name)) && (!objFile.Name.StartsWith("$")))
                        {
                            if (lstRootDirFiles == null)
                            {
                                lstRootDirFiles = new List<SysFile>();
                            }
                            lstRootDirFiles.Add(objFile);
                        }
                    }
                }
            }
            return lstRootDirFiles;
        }

        /// <summary>
        /// This function provides FAT32 specific scan i.e normal scan for extracting
        /// data subject to the settings provided in the scan parameter.
        /// </summary>
        /// <returns>Return bool</returns>
        public bool NormalScan(FSReaderScanParams p_objScanParams)
        {
            // Returns the result of parsing the root directory only; the queued subfolders that
            // follow do not change it. Any exception is logged and gives false.
            bool blnRetValue = false;
            try
            {
                if (p_objScanParams != null)
                {
                    ScanFilter = p_objScanParams.ScanFilter;
                }
                // Reset so a new scan may read directory clusters the previous scan already
                // visited.
                m_setReadDirOffsets.Clear();
                m_intDirChainDepth = 0;
                blnRetValue = ReadDirEntry(RootDirOffset);
                // Each ProcessChildNodes call removes one folder and its ReadNode may queue more,
                // so the loop ends only when no new folder is found.
                while (SubDirectories != null && SubDirectories.Count > 0)
                {
                    ProcessChildNodes();
                }
            }
            catch (Exception valException)
            {
                blnRetValue = false;
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            return blnRetValue;
        }
        #endregion Public Functions

        #region Public Functions

        /// <summary>
        /// This function is used to return all the contents in the Folder Object
        /// </summary>
        /// <param name="p_objFolderID">FolderID</param>
        /// <returns>Array of Objects</returns>
        public object[] GetFolderObjects(FolderID p_objFolderID)
        {
            // Returns the child list as a new array, or null when the id is null or unknown; a
            // folder added without children gives an empty array.
            object[] objReturnValue = null;
            List<object> lstTmpReturnValue = null;
            //Make sure the folder id received is not null and the folder node map was populated
            if (p_objFolderID != null && FolderToSubObjectsMap != null &&
                //Check if the map contains the specified Folder ID
                FolderToSubObjectsMap.ContainsKey(p_objFolderID.FolderNodeNumber))
            {
                //Get the contents of the specified folder
                lstTmpReturnValue = FolderToSubObjectsMap[p_objFolderID.FolderNodeNumber];
                if (lstTmpReturnValue != null)
                {
                    objReturnValue = lstTmpReturnValue.ToArray();
                }
            }
            lstTmpReturnValue = null;
            return objReturnValue;
        }

        /// <summary>
        /// This function Reads data from a given file at a given offset upto the specified chunk.
        /// </summary>
        /// <param name="p_objFileID">FileID</param>
        /// <param name="p_btBuffer">Buffer</param>
        /// <param name="p_lngOffset">Offset 0 </param>
        /// <param name="p_intSize">Size of File</param>
        /// <returns></returns>
        public int Read(FileID p_objFileID, out byte[] p_btBuffer, long p_lngOffset, int p_intSize)
        {
            // Reads up to p_intSize bytes starting p_lngOffset bytes into the file whose
            // FileNodeNumber is the byte offset of its directory entry. The data comes back in
            // p_btBuffer (null when nothing is read) and the count as the return value; exceptions
            // are logged and the count so far returned.
            int intReadCount = 0;
            long lngFileNodeNumber = 0;
            byte[] btTmpBuffer = null;
            int intTmpReadCount = 0;
            MemoryStream objTmpMemoryStr = null;
            BinaryReader objTmpBinary = null;
            ushort usClusterHigh = 0;
            ushort usClusterLow = 0;
            long lngTmpOffset = 0;
            uint uiCurrentCluster = 0;
            uint uiCounter = 0;
            long lngOffset = 0;
            uint uiFirstCluster = 0;
            int intSize = 0;
            byte[] btInterBuffer = null;

            p_btBuffer = null;
            try
            {
                lngFileNodeNumber = p_objFileID.FileNodeNumber;
                if (eGetBufferEvent!=null)//Read the attribute buffer
                {
                    // Reads the file's own 32-byte directory entry; nothing is read when the
                    // delegate is missing or returns zero.
                    intTmpReadCount = eGetBufferEvent(out btTmpBuffer, lngFileNodeNumber, 32);
                }

                if (intTmpReadCount > 0)
                {
                    objTmpMemoryStr = new MemoryStream(btTmpBuffer);
                    objTmpBinary = new BinaryReader(objTmpMemoryStr);
                    // The high 16 bits of the first cluster sit at entry offset 20 and the low 16
                    // bits at 26; after the two-byte read the position is 22, so moving on 4 lands
                    // on 26.
                    objTmpMemoryStr.Position = 20;
                    usClusterHigh = objTmpBinary.ReadUInt16();
                    objTmpMemoryStr.Position += 4;
                    usClusterLow = objTmpBinary.ReadUInt16();

                    // Example: high 0x0001 and low 0x0003 join into cluster 0x00010003 = 65539,
                    // whose bytes start at RootDirOffset + 65537 * BytesPerCluster.
                    if (usClusterHigh == 0)
                    {
                        uiFirstCluster = usClusterLow;
                        lngTmpOffset = ((usClusterLow - 2) * BytesPerCluster) + RootDirOffset;
                    }
                    else
                    {
                        uint uiTmp = 0;
                        uiTmp = usClusterLow;
                        uint uiTmp1 = usClusterHigh;
                        uiTmp1 <<= 16;
                        uiTmp |= uiTmp1;
                        uiFirstCluster = uiTmp;
                        lngTmpOffset = ((uiTmp - 2) * BytesPerCluster) + RootDirOffset;
                    }
                    // Walks the FAT one link per whole cluster covered by the offset. Example with
                    // 4096-byte clusters and offset 10000: the counter passes 4096 and 8192, so
                    // two links are followed to the third cluster of the chain, and the offset
                    // within it becomes 10000 % 4096 = 1808.
                    if (p_lngOffset >= BytesPerCluster)
                    {
                        uiCounter = (uint)BytesPerCluster;
                        for (; uiCounter <= p_lngOffset; uiCounter = uiCounter + (uint)BytesPerCluster)
                        {
                            // A zero current cluster means no link has been followed yet, so the
                            // walk starts from the file's first cluster.
                            if (uiCurrentCluster == 0)
                            {
                                uiCurrentCluster = CalculateNextClusterNumberFromFAT(ref uiFirstCluster);
                            }
                            else
                                uiCurrentCluster = CalculateNextClusterNumberFromFAT(ref uiCurrentCluster);

                            // Free, reserved, bad or end-of-chain values, or clusters past the
                            // FAT, end the read with the count still zero.
                            if (!IsValidDataCluster(uiCurrentCluster))
                            {
                                return intReadCount;
                            }

                            lngOffset = RootDirOffset + (long)(uiCurrentCluster - 2) * BytesPerCluster;

                        }

                        // the reads below go on from the cluster holding the offset
                        lngTmpOffset = lngOffset;
                        p_lngOffset %= BytesPerCluster;
                    }

                    // The whole request fits in the current cluster, so one call to the delegate
                    // serves it and its count is returned.
                    if (p_lngOffset + p_intSize <= BytesPerCluster)
                    {
                        if (eGetBufferEvent!=null)
                        {
                            intTmpReadCount = eGetBufferEvent(out p_btBuffer, lngTmpOffset + p_lngOffset, (long)p_intSize);
                        }
                       
                        intReadCount = intTmpReadCount;
                    }
                    else//If data to be read exceeds one cluster
                    {

                        // The first piece is the rest of the current cluster; later pieces are
                        // whole clusters until the last, which is cut to what remains. Example:
                        // offset 1808 and size 6000 with 4096-byte clusters read 2288 bytes, then
                        // 3712 from the next cluster.
                        intSize = BytesPerCluster - (int)p_lngOffset;
                        lngTmpOffset += p_lngOffset;
                        while (intReadCount != p_intSize)
                        {
                            if ((p_intSize - intReadCount) < intSize)
                            {
                                intSize = p_intSize - intReadCount;
                            }
                            // Every piece after the first starts a new cluster; uiCurrentCluster
                            // still holds the cluster found by the skip loop, so the chain goes on
                            // from where that loop stopped.
                            if (intReadCount != 0)
                            {

                                if (uiCurrentCluster == 0)
                                {
                                    uiCurrentCluster = CalculateNextClusterNumberFromFAT(ref uiFirstCluster);
                                }

                                else
                                    uiCurrentCluster = CalculateNextClusterNumberFromFAT(ref uiCurrentCluster);

                                // A broken or ended chain stops the loop, and the bytes gathered
                                // so far are returned.
                                if (!IsValidDataCluster(uiCurrentCluster))
                                {
                                    break;
                                }

                                lngTmpOffset = RootDirOffset + (long)(uiCurrentCluster - 2) * BytesPerCluster;
                            }
                            if (eGetBufferEvent!=null)
                            {
                                intTmpReadCount = eGetBufferEvent(out btInterBuffer, lngTmpOffset, intSize);
                            }
                            // Pieces are joined by growing the output array and copying each new
                            // buffer onto its end.
                            if (p_btBuffer == null)
                            {
                                p_btBuffer = new byte[btInterBuffer.Length];
                                btInterBuffer.CopyTo(p_btBuffer, 0);
                            }
                            else
                            {
                                Array.Resize(ref p_btBuffer, p_btBuffer.Length + btInterBuffer.Length);
                                btInterBuffer.CopyTo(p_btBuffer, p_btBuffer.Length - btInterBuffer.Length);
                            }

                            intReadCount += intTmpReadCount;
                            // From the second piece on, reads start at a cluster boundary, so each
                            // may take a full cluster.
                            intSize = BytesPerCluster;
                        }

                    }



                }


            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            finally
            {
                btTmpBuffer = null;
                btInterBuffer = null;
                if (objTmpBinary != null)
                {
                    objTmpBinary.Close();
                    objTmpBinary = null;
                }
                if (objTmpMemoryStr != null)
                {
                    objTmpMemoryStr.Close();
                    objTmpMemoryStr = null;
                }


            }
            return intReadCount;
        }

        /// <summary>
        /// This function provides to read all the details for the given FileID.
        /// </summary>
        /// <param name="p_objFileIDs">Array of FileID</param>
        /// <returns>Array of SysFile</returns>
        public SysFile[] ReadFileNodes(FileID[] p_objFileIDs)
        {
            // The array has one slot per requested id; found files fill it from the front in
            // request order and ids not in the map are passed over, leaving null slots at the end.
            // Example: three ids with the middle one unknown give [first, third, null].
            SysFile[] arrFiles = null;
            int intTotalRecords = 0;
            //Make sure the Array and the file objects map both are not null 
            if ((p_objFileIDs != null) && (p_objFileIDs.Length > 0) && (this.FileIDToFileObjMap != null))
            {
                arrFiles = new SysFile[p_objFileIDs.Length];
                foreach (FileID objFileID in p_objFileIDs)
                {
                    //Check if the specified file ID is available in the map
                    if (this.FileIDToFileObjMap.ContainsKey(objFileID.FileNodeNumber.ToString()))
                    {
                        arrFiles[intTotalRecords] = (SysFile)(this.FileIDToFileObjMap[objFileID.FileNodeNumber.ToString()]);
                        intTotalRecords++;
                    }
                }
            }
            return arrFiles;
        }

        /// <summary>
        /// Formatted scan is not supported for FAT32; this function always returns false.
        /// </summary>
        public bool FormattedScan(FSReaderScanParams p_objScanParams)
        {

            return false;
        }

        /// <summary>
        /// This function retuens the details of partition information.
        /// </summary>
        /// <param name="p_btBootSector">Boot Sector Buffer</param>
        /// <param name="p_lngRelativeOffset">p_lngRelativeOffset</param>
        /// <returns>PartitionInfo object.</returns>
        public PartitionInfo GetPartitionInfo(byte[] p_btBootSector, long p_lngRelativeOffset)
        {
            // Total space comes from the 32-bit sector count at offset 32 of the given buffer
            // times this reader's own BytesPerSector. The uint times short product is computed as
            // long, so e.g. 62,914,560 sectors * 512 = 32,212,254,720 bytes does not wrap.
            PartitionInfo objInfo = null;
            MemoryStream objMem = null;
            BinaryReader objBinaryReader = null;
            uint uiTotalSectors = 0;

            objMem = new MemoryStream(p_btBootSector);
            objBinaryReader = new BinaryReader(objMem);


            objInfo = new PartitionInfo();
            objInfo.FileSystemType = FileSystemType.FAT32;
            // Same fixed label that GetCorrectPath puts in front of every path.
            objInfo.PartitionLabel = "Partition0";

            objMem.Position = 32;
            uiTotalSectors = objBinaryReader.ReadUInt32();

            objInfo.TotalSpace = uiTotalSectors * this.BytesPerSector;
            objInfo.Offset = p_lngRelativeOffset;
            return objInfo;
        }

        #endregion Public Functions

        #region Event Handlers

        /// <summary>
        /// Event raises while File is found
        /// </summary>
        public event DelFileFound eFileFoundEvent;

        /// <summary>
        /// Event raises while Folder is found
        /// </summary>
        public event DelFolderFound eFolderFoundEvent;

        /// <summary>
        /// Event used to get the data.
        /// </summary>
        public event DelGetBuffer eGetBufferEvent;
        #endregion

        #region Private Functions
        /// <summary>
        /// This funcion is used to add file into dictionary who stores file id's with their file nodes
        /// </summary>
        /// <param name="p_objGenericFileObj">SysFile or EDBFile a generic file objects</param>
        /// <param name="p_objList">List of file Node Objects</param>
        /// <returns>List of file Node Objects</returns>
        private List<object> AddFileInCollection(object p_objGenericFileObj, List<object> p_objList)
        {
            // Stores a SysFile or EDBFile in FileIDToFileObjMap and adds it to the child list of
            // each of its parent folder ids. When a parent has no list yet, the passed list
            // becomes that parent's list; AddObjectInCollection hands in a new empty one. Returns
            // the last list used.
            EDBFile objTmpEDBFile = null;
            SysFile objTmpFile = null;
            if (p_objGenericFileObj == null || p_objList == null)
            {
                return p_objList;
            }

            if (this.FileIDToFileObjMap == null)
            {
                this.FileIDToFileObjMap = new Dictionary<string, object>();
            }

            // Exact type names are compared, so any other object type is neither indexed nor
            // listed.
            if (p_objGenericFileObj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
            {
                objTmpFile = (SysFile)p_objGenericFileObj;
                if (!this.FileIDToFileObjMap.ContainsKey(objTmpFile.FileID.FileNodeNumber.ToString()))
                {
                    this.FileIDToFileObjMap.Add(objTmpFile.FileID.FileNodeNumber.ToString(), objTmpFile);
                }

                if (objTmpFile.ParentFolderIDs != null)
                {
                    for (int intCounterFolder = 0; intCounterFolder < objTmpFile.ParentFolderIDs.Count; intCounterFolder++)
                    {
                        if (FolderToSubObjectsMap.ContainsKey(objTmpFile.ParentFolderIDs[intCounterFolder].FolderNodeNumber))
                        {
                            p_objList = null;
                            // The existing list is updated in place, so other holders of it see
                            // the new file.
                            p_objList = FolderToSubObjectsMap[objTmpFile.ParentFolderIDs[intCounterFolder].FolderNodeNumber];
                            p_objList.Add(objTmpFile);
                            FolderToSubObjectsMap[objTmpFile.ParentFolderIDs[intCounterFolder].FolderNodeNumber] = p_objList;
                        }
                        else
                        {
                            p_objList.Add(objTmpFile);
                            FolderToSubObjectsMap.Add(objTmpFile.ParentFolderIDs[intCounterFolder].FolderNodeNumber, p_objList);
                        }
                    }
                }
            }
            else if (p_objGenericFileObj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.edbfile"))
            {
                objTmpEDBFile = (EDBFile)p_objGenericFileObj;
                if (!this.FileIDToFileObjMap.ContainsKey(objTmpEDBFile.FileID.FileNodeNumber.ToString()))
                {
                    this.FileIDToFileObjMap.Add(objTmpEDBFile.FileID.FileNodeNumber.ToString(), objTmpEDBFile);
                }

                if (objTmpEDBFile.ParentFolderIDs != null)
                {
                    for (int intCounterFolder = 0; intCounterFolder < objTmpEDBFile.ParentFolderIDs.Count; intCounterFolder++)
                    {
                        if (FolderToSubObjectsMap.ContainsKey(objTmpEDBFile.ParentFolderIDs[intCounterFolder].FolderNodeNumber))
                        {
                            p_objList = null;
                            p_objList = FolderToSubObjectsMap[objTmpEDBFile.ParentFolderIDs[intCounterFolder].FolderNodeNumber];
                            p_objList.Add(objTmpEDBFile);
                            FolderToSubObjectsMap[objTmpEDBFile.ParentFolderIDs[intCounterFolder].FolderNodeNumber] = p_objList;
                        }
                        else
                        {
                            p_objList.Add(objTmpEDBFile);
                            FolderToSubObjectsMap.Add(objTmpEDBFile.ParentFolderIDs[intCounterFolder].FolderNodeNumber, p_objList);
                        }
                    }
                }
            }
            return p_objList;
        }

        /// <summary>
        /// This function is used to read and extracts FAT entry block for the given off set.
        /// </summary>
        /// <param name="p_FATEntryBuffer">Buffer entry</param>
        /// <param name="p_uiStartIndexForClusterNumber">Start cluster index</param>
        /// <param name="p_intBytesToRead">Size of one FAT entry in bytes</param>
        /// <returns></returns>
        private bool ReadClusterEntryFromFATTable(out byte[] p_FATEntryBuffer, ref uint p_uiStartIndexForClusterNumber, int p_intBytesToRead)
        {
            // Reads one entry of the first FAT only. The byte offset is reserved sectors *
            // BytesPerSector plus the entry's index; e.g. 32 reserved 512-byte sectors and cluster
            // 5 give 16384 + 20 = 16404.
            long lngFATSystemStartAddress = 0;
            bool blnRetValue = false;
            p_FATEntryBuffer = null;
            try
            {
                //calculating FAT offset 
                //Offset of the FAT Table
                lngFATSystemStartAddress = ((long)NoOfReservedSectors * BytesPerSector);

                //The offset within FAT
                lngFATSystemStartAddress += p_uiStartIndexForClusterNumber;
            }
            catch (Exception valException)
            {
                LogFile.Error("In FixedFAT32Manager : ReadClusterEntryFromFATTAble -->" + valException.Message);

            }

            //Reading Sectors for Cluster Entries in FAT
            if (eGetBufferEvent!=null)
            {
                // The delegate's count becomes true when it is non-zero; with no delegate the
                // result stays false and the buffer null.
                if (Convert.ToBoolean(eGetBufferEvent(out p_FATEntryBuffer, lngFATSystemStartAddress, p_intBytesToRead)))
                {
                    blnRetValue = true;
                }
                else
                {
                    blnRetValue = false;
                }
            }
            
            return blnRetValue;
        }

        /// <summary>
        /// This function is used to extract next cluster numnber from the FAT entry block
        /// </summary>
        /// <param name="p_startClusterNumber">p_startClusterNumber</param>		
        /// <returns></returns>
        private uint CalculateNextClusterNumberFromFAT(ref uint p_startClusterNumber)
        {
            byte[] btTmpBuffer = null;
            // FAT32 entries are 4 bytes each, so cluster n's entry is at byte n * 4 of the FAT.
            uint uiFATEntryOffset = p_startClusterNumber * 4;
            byte[] btClusterNumber = new byte[4];
            int intFATEntrySize = btClusterNumber.Length;
            try
            {
                // When the read fails the four bytes stay zero and the result is 0, which
                // IsValidDataCluster rejects, so callers stop walking the chain.
                if (ReadClusterEntryFromFATTable(out btTmpBuffer, ref uiFATEntryOffset, intFATEntrySize))
                {
                    btClusterNumber[0] = btTmpBuffer[0];
                    btClusterNumber[1] = btTmpBuffer[1];
                    btClusterNumber[2] = btTmpBuffer[2];
                    btClusterNumber[3] = btTmpBuffer[3];
                }
                else
                {
                    LogFile.Error("Error In CalCulateNextClusterNumberFromFAT");
                }
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            //The upper four bits of a FAT32 entry are reserved
            return BitConverter.ToUInt32(btClusterNumber, 0) & 0x0FFFFFFF;
        }

        /// <summary>
        /// Checks that a cluster number refers to a data cluster covered by the FAT.
        /// </summary>
        private bool IsValidDataCluster(uint p_uiClusterNumber)
        {
            // Entry count of one FAT; with 1000 sectors of 512 bytes that is 128,000, so cluster
            // 127,999 passes and 128,000 does not. Values 0 and 1, and 0x0FFFFFF7 and above (bad
            // and end-of-chain marks), are rejected too.
            long lngTotalFATEntries = ((long)SectorsPerFAT * BytesPerSector) / 4;
            return p_uiClusterNumber >= 2 && p_uiClusterNumber < 0x0FFFFFF7 && p_uiClusterNumber < lngTotalFATEntries;
        }

        /// <summary>
        /// This fuction is used recursively for reading the Root entries and read the sub folders of the root dorectory 
        /// and uses the File attributes to validate deleted/undeleted files
        /// </summary>
        /// <param name="p_lngOffset">Offset</param>
        /// <param name="p_lngOffsetForRootDirectory">Root Directory Offset</param>
        /// <param name="p_uintStartClusterNumber">Start Cluster number</param>
        /// <param name="p_lngOldParentID">Old Parent ID</param>
        /// <param name="p_strLongName">Long name begun at the end of the cluster before, if any</param>
        /// <returns></returns>
        private bool ReadNode(long p_lngOffset, long p_lngOffsetForRootDirectory, ref uint p_uintStartClusterNumber, long p_lngOldParentID, string p_strLongName = null)
        {
            // Parses one directory cluster at p_lngOffset and recurses into the directory's next
            // cluster through the FAT. p_lngOldParentID is the sector number of the directory's
            // first cluster and passes unchanged down the recursion, so entries in later clusters
            // keep the same parent. p_strLongName carries long-name text gathered at the end of
            // the previous cluster. Returns true once a cluster is parsed through.
            bool blIsValid = false;
            //handle used to pin the read buffer

            GCHandle hdlTmpHandle;

            //short directory entry
            FATShortEntry shortEntry;
            //long file name entry
            FATLongEntry longEntry;

            //handle to the buffer where the data is filled by the OS				

            IntPtr ptrAdd;

            //used as a counter to count the bytes in a cluster
            int intEntryOffset = 0;

            //Holds total bytes to be read
            int iTotalBytesToBeRead = 0;

            //Holds a bufffer to be populated
            byte[] btReadBuffer = null;

            //Holds a file system file object
            SysFile objSysFile = null;

            //Holds a database file object
            EDBFile objEDBFile = null;

            //Holds a folder system file object
            SysFolder objSysFolder = null;

            //Holds a folder id object
            FAT32FolderID objFolderID = null;

            bool blIsLongNameEntry = p_strLongName != null;
            string strTmpFileName = p_strLongName, strFileName = null;
            // Turns the parent sector number back into a cluster number. Example: sector 2040 with
            // RootDirOffset 1,040,384, 512-byte sectors and 4096-byte clusters: 1,044,480 -
            // 1,040,384 = 4096, / 4096 = 1, + 2 = cluster 3; the root's sector 2032 gives cluster
            // 2.
            int intParentFolderCluster = (int)((p_lngOldParentID * BytesPerSector - RootDirOffset) / BytesPerCluster + 2);


            try
            {
                if (eGetBufferEvent == null)
                {
                    return blIsValid;
                }

                // Add returns false when this offset was parsed already in the scan, which stops
                // chain loops and directory cycles.
                if (!m_setReadDirOffsets.Add(p_lngOffset))
                {
                    return blIsValid;
                }

                if (0 == p_lngOldParentID)
                {
                    p_lngOldParentID = p_lngOffset / BytesPerSector;
                }

                // Asks for one whole cluster; the count the delegate returns, not the buffer
                // length, bounds the entry loop below.
                iTotalBytesToBeRead = eGetBufferEvent(out btReadBuffer, p_lngOffset, BytesPerCluster);

                if (btReadBuffer == null)
                {
                    return blIsValid;
                }

                if (btReadBuffer.Length == 0)
                {
                    return blIsValid;
                }

                // Byte 11 is the attribute of the cluster's first entry; this passes for any
                // non-zero value, so a cluster whose first attribute is 0 is not parsed.
                if ((btReadBuffer[11] & 0x01) != 0x01 &&
                    (btReadBuffer[11] & 0x02) != 0x02 &&
                    (btReadBuffer[11] & 0x04) != 0x04 &&
                    (btReadBuffer[11] & 0x08) != 0x08 &&
                    (btReadBuffer[11] & 0x10) != 0x10 &&
                    (btReadBuffer[11] & 0x20) != 0x20 &&
                    (btReadBuffer[11] & 0x40) != 0x40 &&
                    (btReadBuffer[11] & 0x80) != 0x80 &&
                    (btReadBuffer[11] & 0x0F) != 0x0F)
                {
                    return blIsValid;
                }

                if (btReadBuffer[11] == 0xFF)
                {
                    return blIsValid;
                }

                // Read only, hidden, system, directory and archive combine (hidden plus archive is
                // 0x22); the other values stand alone.
                if (((btReadBuffer[11] & 0x01) != 0x01) &&//read only flag
                    ((btReadBuffer[11] & 0x02) != 0x02) &&//hidden file
                    ((btReadBuffer[11] & 0x04) != 0x04) &&//system file
                    (btReadBuffer[11] != 0x08) &&//Volume Label
                    ((btReadBuffer[11] & 0x10) != 0x10) &&//Directory
                    ((btReadBuffer[11] & 0x20) != 0x20) &&//Archive
                    (btReadBuffer[11] != 0x40) &&//Device Entry
                    (btReadBuffer[11] != 0x80) &&//Normal
                    (btReadBuffer[11] != 0x0F))//long file name entry
                {
                    // Rejects first attributes such as 0x48 or 0xC0, which have none of the
                    // combinable bits and match no stand-alone value.
                    return blIsValid;
                }
                // Each pass handles one 32-byte entry; the "." and ".." branches step past their
                // entry without the end-of-cluster check below.
                while (intEntryOffset < iTotalBytesToBeRead)//Reading each record in the cluster
                {
                    objSysFolder = null;
                    objSysFile = null;
                    // The entry is copied over bytes 0 to 31 of the same pinned buffer, which by
                    // now belong to an entry already parsed, and the structure is marshalled from
                    // there; the handle is freed before anything else runs.
                    hdlTmpHandle = GCHandle.Alloc(btReadBuffer, GCHandleType.Pinned);
                    shortEntry = new FATShortEntry();
                    ptrAdd = hdlTmpHandle.AddrOfPinnedObject();
                    Marshal.Copy(btReadBuffer, intEntryOffset, ptrAdd, 32);
                    shortEntry = (FATShortEntry)Marshal.PtrToStructure(ptrAdd, typeof(FATShortEntry));
                    hdlTmpHandle.Free();

                    //checking if end of entry
                    if (shortEntry.FileAttributes == 0 && shortEntry.Location == 0 &&
                        shortEntry.HighBit[0] == 0 && shortEntry.HighBit[1] == 0 &&
                        shortEntry.SizeOfFile == 0)
                    {
                        break;
                    }

                    //chekcking of its a sub directory or root directory
                    if (shortEntry.FileName[0] == 0x2E && shortEntry.FileName[1] != 0x2E)
                    {
                        if (CalculateFolderInfo(out objSysFolder, intEntryOffset + 32, (int)p_lngOffsetForRootDirectory, shortEntry, ".", intParentFolderCluster))
                        {
                            // AddObjectInCollection returns at once for a folder named ".", so
                            // this stores nothing; the folder object is only used for its cluster
                            // number.
                            this.AddObjectInCollection(objSysFolder);
                        }
                        objFolderID = (FAT32FolderID)objSysFolder.FolderID;
                        intParentFolderCluster = objFolderID.ClusterNo;
                        intEntryOffset += 32;
                    }

                    else if (shortEntry.FileName[0] == 0x2E && shortEntry.FileName[1] == 0x2E)
                    {
                        intEntryOffset += 32;
                    }
                    else
                    {
                        // Entries with the volume-label bit, other than long-name parts, go
                        // through CalculateFolderInfo under the name "." and are reported through
                        // eFolderFoundEvent; AddObjectInCollection does not store folders with
                        // that name.
                        if ((shortEntry.FileAttributes & 0x08) == 0x08 && shortEntry.FileAttributes != 0x0F)
                        {
                            objSysFolder = new SysFolder();
                            objFolderID = new FAT32FolderID();
                            objSysFolder.Name = ".";
                            if (shortEntry.CreateDate > 0)
                                objSysFolder.Created = DateTime.FromFileTime((long)shortEntry.CreateDate);
                            if (shortEntry.LastAccessDate > 0)
                                objSysFolder.LastAccess = DateTime.FromFileTime((long)shortEntry.LastAccessDate);
                            if (shortEntry.ModifyDate > 0)
                                objSysFolder.Modified = DateTime.FromFileTime((long)shortEntry.ModifyDate);

                            if (CalculateFolderInfo(out objSysFolder, intEntryOffset + 32, (int)p_lngOffsetForRootDirectory, shortEntry, ".", intParentFolderCluster))
                            {
                                this.AddObjectInCollection(objSysFolder);
                                if (eFolderFoundEvent != null)
                                {
                                    eFolderFoundEvent(objSysFolder);
                                }
                            }


                        }
                        //directory flag is on (16)
                        else if ((shortEntry.FileAttributes & 0x10) == 0x10)
                        {
                            // A pending long name wins; when none was gathered the 8.3 name and
                            // extension are joined with no dot. The hex round trip through
                            // BitConverter.ToString and StringToByteArray yields the same bytes,
                            // decoded as ASCII.
                            if (blIsLongNameEntry)
                            {
                                strFileName = string.Empty;

                                if (!string.IsNullOrEmpty(strTmpFileName))
                                {
                                    strFileName = strFileName.Trim();
                                    strFileName = strTmpFileName;//Appending find found file name
                                }
                                else
                                {
                                    strFileName = System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileName, 0, 8).Replace("-", ""))).Trim();
                                    strFileName += System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileExtension, 0, 3).Replace("-", "")));
                                }
                                // Clearing the pending name keeps it from being applied to the
                                // next entry.
                                strTmpFileName = "";
                                blIsLongNameEntry = false;
                            }
                            else
                            {
                                //checking if there is extensions of other than dir
                                if (shortEntry.FileExtension[0] != 0x20 || shortEntry.FileExtension[1] != 0x20 ||
                                    shortEntry.FileExtension[2] != 0x20)
                                {
                                    strTmpFileName = System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileName, 0, 8).Replace("-", ""))).Trim();
                                    strTmpFileName += ".";
                                    strTmpFileName += System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileExtension, 0, 3).Replace("-", "")));
                                    strFileName = strTmpFileName;
                                }
                                else
                                {
                                    strFileName = System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileName, 0, 8).Replace("-", ""))).Trim();
                                    strFileName += System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileExtension, 0, 3).Replace("-", "")));
                                }
                            }
                            // The parent passed is p_lngOldParentID, the sector number of this
                            // directory's first cluster, so the new folder's ParentFolderID
                            // matches the key its siblings are stored under.
                            if (CalculateFolderInfo(out objSysFolder, (int)(p_lngOffsetForRootDirectory + intEntryOffset + 32), (int)p_lngOffsetForRootDirectory,
                                shortEntry, strFileName, p_lngOldParentID))
                            {
                                this.AddObjectInCollection(objSysFolder);
                                if (eFolderFoundEvent != null)
                                {
                                    eFolderFoundEvent(objSysFolder);
                                }
                            }
                            // Queued whatever CalculateFolderInfo returned, deleted entries (first
                            // name byte 0xE5) included; ProcessChildNodes later reads the folder
                            // at FolderNodeNumber * BytesPerSector.
                            this.SubDirectories.Enqueue(objSysFolder);
                        }
                        else //(file attribute is 32 accounts for not only .edb .pst .ost also .doc .xls .jpg .etc)
                        {
                            //not long file name entry
                            if (((shortEntry.FileAttributes & 0x01) == 0x01
                                || (shortEntry.FileAttributes & 0x02) == 0x02
                                || (shortEntry.FileAttributes & 0x04) == 0x04
                                || (shortEntry.FileAttributes & 0x20) == 0x20))
                            {
                                if ((shortEntry.FileAttributes & 0x08) != 0x08 &&
                                    (shortEntry.FileAttributes & 0x10) != 0x10 &&
                                    shortEntry.FileAttributes != 0x0F)
                                {
                                    // Without a gathered long name the 8.3 name and extension are
                                    // always joined with a dot, e.g. "REPORT  " and "PST" give
                                    // "REPORT.PST" after trimming.
                                    if (blIsLongNameEntry)
                                    {
                                        strFileName = string.Empty;

                                        if (!string.IsNullOrEmpty(strTmpFileName))
                                        {
                                            strFileName = strFileName.Trim();
                                            strFileName = strTmpFileName;//Appending find found file name
                                        }
                                        else
                                        {
                                            strFileName = System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileName, 0, 8).Replace("-", ""))).Trim();
                                            strFileName += ".";
                                            strFileName += System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileExtension, 0, 3).Replace("-", "")));
                                        }
                                        blIsLongNameEntry = false;
                                        strTmpFileName = "";
                                    }
                                    else
                                    {

                                        strFileName = System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileName, 0, 8).Replace("-", ""))).Trim();
                                        strFileName += ".";
                                        strFileName += System.Text.Encoding.ASCII.GetString(StringToByteArray(System.BitConverter.ToString(shortEntry.FileExtension, 0, 3).Replace("-", "")));
                                    }

                                    strFileName = strFileName.Trim();
                                    // The file node number is the absolute byte offset of this
                                    // short entry, which Read later reads back as a 32-byte entry;
                                    // e.g. entry 96 of a cluster at 1,044,480 gives 1,044,576.
                                    if (CalculateFileInfo(out objSysFile, shortEntry, p_lngOffsetForRootDirectory,
                                        p_lngOffset + intEntryOffset, strFileName, intParentFolderCluster))
                                    {
                                        if (objSysFile != null)
                                        {
                                            // With ALL off only the text after the last dot is
                                            // checked, case-insensitively, so "Mail.PST" passes
                                            // with the PST flag and a name without a dot is
                                            // dropped.
                                            if (!this.ScanFilter.ALL)
                                            {
                                                string strFileExtension = null;
                                                if (!String.IsNullOrEmpty(objSysFile.Name) && objSysFile.Name.Contains("."))
                                                {
                                                    strFileExtension = objSysFile.Name.Substring(objSysFile.Name.LastIndexOf("."));
                                                    if ((!String.IsNullOrEmpty(strFileExtension))
                                                    && (((this.ScanFilter.EDB && strFileExtension.ToLower().Equals(".edb")) //EDB
                                                            || (this.ScanFilter.OST && strFileExtension.ToLower().Equals(".ost")) //OST
                                                            || (this.ScanFilter.PST && strFileExtension.ToLower().Equals(".pst")) //PST
                                                            || (this.ScanFilter.BAT && strFileExtension.ToLower().Equals(".bat")) //BAT
                                                            || (this.ScanFilter.DBX && strFileExtension.ToLower().Equals(".dbx")) //DBX
                                                            || (this.ScanFilter.EML && strFileExtension.ToLower().Equals(".eml")) //EML
                                                            || (this.ScanFilter.MSG && strFileExtension.ToLower().Equals(".msg")) //MSG
                                                            || (this.ScanFilter.NSF && strFileExtension.ToLower().Equals(".nsf")) //NSF
                                                            || (this.ScanFilter.OLM && strFileExtension.ToLower().Equals(".olm"))))) //OLM
                                                    {
                                                        // .edb files are wrapped in EDBFile before being
                                                        // stored and reported, so the maps and the event
                                                        // receive the EDBFile, not the SysFile.
                                                        if (strFileExtension.ToLower().EndsWith("edb"))
                                                        {
                                                            objEDBFile = new EDBFile(objSysFile);
                                                            this.AddObjectInCollection(objEDBFile);
                                                            if (eFileFoundEvent != null)
                                                            {
                                                                eFileFoundEvent(objEDBFile);
                                                            }
                                                        }
                                                        else
                                                        {
                                                            AddObjectInCollection(objSysFile);
                                                            if (eFileFoundEvent != null)
                                                            {
                                                                eFileFoundEvent(objSysFile);
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                // With ALL on every file is kept; here the test is
                                                // on the name's last three letters with no dot
                                                // required.
                                                if (objSysFile.Name.ToLower().EndsWith("edb"))
                                                {
                                                    objEDBFile = new EDBFile(objSysFile);
                                                    this.AddObjectInCollection(objEDBFile);
                                                    if (eFileFoundEvent != null)
                                                    {
                                                        eFileFoundEvent(objEDBFile);
                                                    }
                                                }
                                                else
                                                {
                                                    AddObjectInCollection(objSysFile);
                                                    if (eFileFoundEvent != null)
                                                    {
                                                        eFileFoundEvent(objSysFile);
                                                    }
                                                }
                                            }
                                        } 
                                    }
                                }
                            }
                            // A long-name part: its three name pieces are joined as hex, the 0xFF
                            // padding is removed, the bytes are decoded as UTF-16 little-endian
                            // and NULs are dropped.
                            if (shortEntry.FileAttributes == 0x0F)
                            {
                                hdlTmpHandle = GCHandle.Alloc(btReadBuffer, GCHandleType.Pinned);
                                ptrAdd = hdlTmpHandle.AddrOfPinnedObject();
                                longEntry = new FATLongEntry();
                                Marshal.Copy(btReadBuffer, intEntryOffset, ptrAdd, 32);
                                longEntry = (FATLongEntry)Marshal.PtrToStructure(ptrAdd, typeof(FATLongEntry));
                                hdlTmpHandle.Free();
                                blIsLongNameEntry = true;
                                //Taking first three 2 bytes filenames for first part ,next 5 bytes for second part and and last two bytes
                                //in the third part of the array to get correct filename as per long filename entry specifications

                                string strLongFileName = System.Text.Encoding.Unicode.GetString(StringToByteArray(
                                    System.BitConverter.ToString(longEntry.FileNameFirstPart).Replace("-", "").Replace("FF", "")
                                    + System.BitConverter.ToString(longEntry.FileNameSecondPart).Replace("-", "").Replace("FF", "")
                                    + System.BitConverter.ToString(longEntry.FileNameThirdPart).Replace("-", "").Replace("FF", ""))).Replace("\0", "");

                                // Long-name parts are stored on disk last part first, so
                                // prepending each rebuilds the name. Example: "Annual Report.pst"
                                // has parts ".pst" and "Annual Report"; ".pst" is read first and
                                // "Annual Report" is then put in front of it.
                                strTmpFileName = strLongFileName + strTmpFileName;//Appendind long file names

                                strLongFileName = null;
                            }
                        }
                        intEntryOffset += 32;
                        // At the end of the cluster its own cluster number is recovered from the
                        // offset, e.g. 1,044,480 gives cluster 3; if FAT entry 3 holds 9, parsing
                        // goes on at RootDirOffset + 7 * 4096 = 1,069,056.
                        if (intEntryOffset >= this.BytesPerCluster)
                        {
                            uint uintClusterNumberStarCluster = (uint)((p_lngOffset - RootDirOffset) / BytesPerCluster + 2);
                            uint uintNewStartCluster = this.CalculateNextClusterNumberFromFAT(ref uintClusterNumberStarCluster);
                            if (IsValidDataCluster(uintNewStartCluster) &&
                                ((long)m_intDirChainDepth * BytesPerCluster) < MAX_DIRECTORY_BYTES)
                            {
                                long lngFATNextOffset = RootDirOffset + (long)(uintNewStartCluster - 2) * BytesPerCluster;
                                // Set so folders in the continuation cluster take the passed
                                // parent id unchanged.
                                DataExceedInNextCluster = true;

                                m_intDirChainDepth++;
                                // A long name still pending at the cluster boundary is handed on,
                                // so a name split across clusters still joins its short entry.
                                ReadNode(lngFATNextOffset, p_lngOffsetForRootDirectory, ref uintNewStartCluster, p_lngOldParentID, blIsLongNameEntry ? strTmpFileName : null);
                                m_intDirChainDepth--;
                            }
                        }
                    }
                }
                // Cleared for the caller too, since a recursive call ends before the outer
                // cluster's loop returns.
                DataExceedInNextCluster = false;
                blIsValid = true;
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            finally
            {
                btReadBuffer = null;
                objSysFile = null;
                objSysFolder = null;
                objFolderID = null;
                strFileName = null;
                strTmpFileName = null;
            }
            return blIsValid;
        }

        /// <summary>
        /// This function provides starting cluster number of a file 
        /// from the high bytes 20 and 21 with the starting cluster high byte
        /// </summary>
        /// <param name="p_HighByte"></param>
        /// <param name="p_StartCluster"></param>
        /// <returns></returns>
        private uint AddHigherByteToStartCluster(byte[] p_HighByte, ushort p_StartCluster)
        {
            // Builds the 32-bit start cluster in little-endian order: the two bytes of the low
            // word, then HighBit[0] and HighBit[1]. Example: Location 0x0003 with HighBit {0x01,
            // 0x00} gives bytes 03 00 01 00, i.e. cluster 65539. Exceptions are logged and 0 is
            // returned.
            byte[] btCombinedValue = null;
            uint uiStartClusterValue = 0;
            try
            {
                byte[] lowBytes = BitConverter.GetBytes(p_StartCluster);
                btCombinedValue = new byte[lowBytes.Length + 2];
                for (int i = 0; i < lowBytes.Length; i++)
                {
                    btCombinedValue[i] = lowBytes[i];
                }
                btCombinedValue[lowBytes.Length] = p_HighByte[0];
                //The second high byte is the top byte of the cluster number.
                if (p_HighByte[1] != 0)
                {
                    btCombinedValue[lowBytes.Length + 1] = p_HighByte[1];
                }
                else if (p_HighByte[0] != 0)
                {
                    btCombinedValue[lowBytes.Length + 1] = 0;
                }

                uiStartClusterValue = BitConverter.ToUInt32(btCombinedValue, 0);

            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            return uiStartClusterValue;
        }

        /// <summary>
        /// This function is used to calculate the folder information..This information is then sent to the tree view populating function.
        /// </summary>
        /// <param name="p_objFolder">Folder instance as an output</param>
        /// <param name="p_intOffset">Offset</param>
        /// <param name="p_offsetforRootDirectory">Root Offset</param>
        /// <param name="p_objShortFileEntry">shortEntery</param>
        /// <param name="p_strFolderName">p_strFolderName</param>
        /// <param name="p_lngParentClustorNo">p_lngParentClustorNo</param>
        /// <returns></returns>
        public bool CalculateFolderInfo(out SysFolder p_objFolder, int p_intOffset, int p_offsetforRootDirectory, FATShortEntry p_objShortFileEntry, string p_strFolderName, long p_lngParentClustorNo)
        {
            // Builds a SysFolder from a short entry. Its node number is the sector of its first
            // cluster, root sector + (cluster - 2) * SectorsPerCluster, the same value
            // ProcessChildNodes multiplies by BytesPerSector to read it; e.g. cluster 5 gives 2032
            // + 3 * 8 = 2056. Returns false and logs on any exception.
            string strFolderStartCluster = string.Empty;//Holds the folder's start cluster
            FAT32FolderID objFolderId = null;//FolderId object
            bool blnRetValue = false;
            object objGenericFolderObj = null;//Holds generic folder object
            p_objFolder = null;
            try
            {
                p_objFolder = new SysFolder();
                if (p_objShortFileEntry.HighBit[0] != 0 || p_objShortFileEntry.HighBit[1] != 0)
                {
                    strFolderStartCluster = AddHigherByteToStartCluster(p_objShortFileEntry.HighBit, p_objShortFileEntry.Location).ToString();
                }
                else
                {
                    strFolderStartCluster = Convert.ToUInt32(p_objShortFileEntry.Location).ToString();
                }

                objFolderId = new FAT32FolderID();
                objFolderId.ClusterNo = Convert.ToInt32(strFolderStartCluster);
                // Cluster 0 refers to the root directory, so both parent and node number become
                // the root's sector.
                if (strFolderStartCluster.Equals("0"))
                {
                    p_objFolder.ParentFolderID = p_offsetforRootDirectory / BytesPerSector;
                    objFolderId.FolderNodeNumber = Convert.ToUInt32(p_offsetforRootDirectory / BytesPerSector);
                }
                else
                {
                    // In a first cluster a zero parent falls back to the root's sector; in a
                    // continuation cluster the passed value is used as is.
                    if (!DataExceedInNextCluster)
                    {
                        if (p_lngParentClustorNo != 0)
                        {
                            p_objFolder.ParentFolderID = p_lngParentClustorNo;
                        }
                        else
                        {
                            p_objFolder.ParentFolderID = p_offsetforRootDirectory / BytesPerSector;
                        }
                        objFolderId.FolderNodeNumber = Convert.ToUInt32(p_offsetforRootDirectory / BytesPerSector) + (Convert.ToUInt32(strFolderStartCluster) - 2) * this.SectorsPerCluster;
                    }
                    else
                    {
                        p_objFolder.ParentFolderID = p_lngParentClustorNo;
                        objFolderId.FolderNodeNumber = Convert.ToUInt32(p_offsetforRootDirectory / BytesPerSector) + (Convert.ToUInt32(strFolderStartCluster) - 2) * this.SectorsPerCluster;
                    }
                }

                // A first name byte of 0xE5 marks a deleted entry; its other fields are still
                // read.
                if (p_objShortFileEntry.FileName[0] == 0xE5)
                {
                    p_objFolder.Deleted = true;
                }
                else
                {
                    p_objFolder.Deleted = false;
                }
                p_strFolderName = RemoveInvalidChars(p_strFolderName);
                p_objFolder.FolderID = objFolderId;
                p_objFolder.Name = p_strFolderName;
                // FAT keeps only a date for last access, so time 0 gives midnight.
                p_objFolder.LastAccess = GetDateTime(p_objShortFileEntry.LastAccessDate, 0);
                p_objFolder.Created = GetDateTime(p_objShortFileEntry.CreateDate, p_objShortFileEntry.CreateTime);
                p_objFolder.Modified = GetDateTime(p_objShortFileEntry.ModifyDate, p_objShortFileEntry.ModifyTime);
                objGenericFolderObj = p_objFolder;
                // SetPath runs before AddObjectInCollection registers this folder, so the path is
                // built from ancestors already in FolderIDToFolderObjMap; the breadth-first scan
                // adds parents before it reads their children.
                SetPath(ref objGenericFolderObj);
                blnRetValue = true;
            }
            catch (Exception valException)
            {
                blnRetValue = false;
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            return blnRetValue;
        }

        /// <summary>
        /// This function is used to convert hex string to a Byte array..
        /// </summary>
        /// <param name="p_strhexString">string hexString</param>
        /// <returns>return byte[]</returns>
        protected byte[] StringToByteArray(String p_strhexString)
        {
            // Each two hex digits become one byte, e.g. "4142" gives {0x41, 0x42}.
            int NumberChars = p_strhexString.Length;
            byte[] bytes = new byte[NumberChars / 2];
            for (int i = 0; i < NumberChars; i += 2)
                bytes[i / 2] = Convert.ToByte(p_strhexString.Substring(i, 2), 16);
            return bytes;
        }
        /// <summary>
        /// This function converts a FAT date and time to a DateTime.
        /// </summary>
        /// <param name="p_uiDate"></param>
        /// <param name="p_uiTime"></param>
        /// <returns></returns>
        protected DateTime GetDateTime(uint p_uiDate, uint p_uiTime)
        {
            // Unpacks FAT date and time words: year - 1980 in bits 15-9, month 8-5, day 4-0; hour
            // 15-11, minute 10-5, seconds / 2 in 4-0. A zero date gives DateTime.MinValue;
            // impossible fields throw, are logged and give default(DateTime).
            ushort usYear = 0;
            ushort usDay = 0;
            ushort usMonth = 0;
            ushort usHours = 0;
            ushort usMins = 0;
            ushort usSeconds = 0;

            DateTime dtResult = new DateTime();
            try
            {
                if (p_uiDate == 0)
                {
                    return DateTime.MinValue;
                }
                usYear = (ushort)(p_uiDate >> 9);
                usYear += 1980;
                // The ushort cast drops bits shifted past bit 15, so shifting left then right
                // isolates a field. Example: time 0x73CA gives hour 0x73CA >> 11 = 14, minute
                // (0x7940) >> 10 = 30 and seconds (0x5000) >> 11 = 10, doubled to 20.
                usMonth = (ushort)(p_uiDate << 7);
                usMonth >>= 12;
                usDay = (ushort)(p_uiDate << 11);
                usDay >>= 11;
                usHours = (ushort)(p_uiTime >> 11);
                usMins = (ushort)(p_uiTime << 5);
                usMins >>= 10;
                usSeconds = (ushort)(p_uiTime << 11);
                usSeconds >>= 11;
                usSeconds *= 2;

                dtResult = new DateTime(usYear, usMonth, usDay, usHours, usMins, usSeconds);
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }

            return dtResult;
        }

        /// <summary>
        /// This function calculates file informations.
        /// </summary>
        /// <param name="p_objFile">SysFile instance as output</param>
        /// <param name="p_objShrotFileEntry">FATShortEntry</param>
        /// <param name="p_lngOffsetForRootDirectory">Root directory offset</param>
        /// <param name="p_lngOffset">File offset</param>
        /// <param name="p_strFileName">File name</param>
        /// <param name="p_intParentClusterNo">Parent Cluster No</param>
        /// <returns></returns>
        private bool CalculateFileInfo(out SysFile p_objFile, FATShortEntry p_objShrotFileEntry, long p_lngOffsetForRootDirectory, long p_lngOffset, string p_strFileName, int p_intParentClusterNo)
        {
            // Builds a SysFile from a short entry. The node number is the entry's byte offset and
            // the single parent is the folder whose first cluster is p_intParentClusterNo. Returns
            // false and logs on any exception.
            uint uiFileStartCluster = 0;
            FileID objFileId = null;//File Id Object
            FolderID objFolderID = null;//Folder ID Object
            bool blnRetValue = false;
            object objGenericFileObj = null;//Generic file Object
            string strParentName = null;//Parent Name
            p_objFile = null;
            try
            {
                p_objFile = new SysFile();
                objFileId = new FileID();

                if (p_objShrotFileEntry.HighBit[0] != 0 || p_objShrotFileEntry.HighBit[1] != 0)
                {
                    uiFileStartCluster = AddHigherByteToStartCluster(p_objShrotFileEntry.HighBit, p_objShrotFileEntry.Location);
                }
                else
                {
                    uiFileStartCluster = Convert.ToUInt32(p_objShrotFileEntry.Location);
                }

                p_strFileName = RemoveInvalidChars(p_strFileName);
                objFileId.FileNodeNumber = p_lngOffset;
                if (p_objFile.ParentFolderIDs == null)
                {
                    p_objFile.ParentFolderIDs = new List<FolderID>();
                }
                objFolderID = new FolderID();
                // Parent node number as a sector: cluster 3 with 4096-byte clusters, RootDirOffset
                // 1,040,384 and 512-byte sectors gives (4096 + 1,040,384) / 512 = 2040.
                objFolderID.FolderNodeNumber = (((p_intParentClusterNo - 2L) * BytesPerCluster) + RootDirOffset) / BytesPerSector;
                objFolderID.ReaderID = ReaderID;
                p_objFile.ParentFolderIDs.Add(objFolderID);

                if (p_objShrotFileEntry.FileName[0] == 0xE5)
                {
                    p_objFile.Deleted = true;
                }
                else
                {
                    p_objFile.Deleted = false;
                }
                p_objFile.Name = p_strFileName;
                p_objFile.LastAccess = GetDateTime(p_objShrotFileEntry.LastAccessDate, 0);
                p_objFile.Modified = GetDateTime(p_objShrotFileEntry.ModifyDate,p_objShrotFileEntry.ModifyTime);
                p_objFile.Created = GetDateTime(p_objShrotFileEntry.CreateDate, p_objShrotFileEntry.CreateTime);
                p_objFile.ActualSize = (long)p_objShrotFileEntry.SizeOfFile;

                if (p_objShrotFileEntry.SizeOfFile == 0)
                {
                    p_objFile.SizeOnDisk = (long)p_objShrotFileEntry.SizeOfFile;
                }
                else
                {
                    // Size on disk is whole clusters of the size plus one more, e.g. 5000 bytes
                    // gives 4096 + 4096 = 8192.
                    p_objFile.SizeOnDisk = (((long)(p_objShrotFileEntry.SizeOfFile / this.BytesPerCluster)) * this.BytesPerCluster) + this.BytesPerCluster;
                }


                if (p_objFile.Offsets == null)
                {
                    p_objFile.Offsets = new List<long>();
                }
                if (p_objFile.Sizes == null)
                {
                    p_objFile.Sizes = new List<long>();
                }
                p_objFile.IsDataResident = false;

                // One run is recorded: the first cluster's byte offset with the whole file size;
                // Read follows the FAT chain on its own.
                p_objFile.Offsets.Add(((uiFileStartCluster - 2) * BytesPerCluster) + RootDirOffset);
                p_objFile.Sizes.Add((long)p_objShrotFileEntry.SizeOfFile);
                p_objFile.FileID = objFileId;
                p_objFile.FileID.ParentFolderID = objFolderID;

                objGenericFileObj = p_objFile;
                SetPath(ref objGenericFileObj);
                // Each path's parent folder name is its second-to-last segment, e.g.
                // "Partition0\Mail\Archive\x.pst" gives "Archive".
                if (p_objFile.FilePath != null)
                {
                    if (p_objFile.ParentFolderNames == null)
                    {
                        p_objFile.ParentFolderNames = new List<string>();
                    }
                    foreach (string strFullPath in p_objFile.FilePath)
                    {
                        if (!string.IsNullOrEmpty(strFullPath))
                        {
                            strParentName = strFullPath;
                            strParentName = strParentName.Substring(0, strParentName.LastIndexOf('\\'));
                            strParentName = strParentName.Substring(strParentName.LastIndexOf('\\') + 1);
                            p_objFile.ParentFolderNames.Add(strParentName);
                            strParentName = string.Empty;
                        }
                    }
                }
                blnRetValue = true;
            }
            catch (Exception valException)
            {
                blnRetValue = false;
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            return blnRetValue;
        }

        /// <summary>
        /// This function processes the next queued sub directory.
        /// </summary>
        /// <returns></returns>
        private bool ProcessChildNodes()
        {
            // Removes one queued folder and parses its first cluster; the result of ReadDirEntry
            // is not passed on, so true means only that a folder was taken.
            bool blIsValid = false;
            SysFolder objTmpSubDirectory = null;
            long lngOffset = 0;
            FAT32FolderID objFolderIDTemp = null;
            if (this.SubDirectories.Count == 0)
            {
                return blIsValid;
            }
            objTmpSubDirectory = this.SubDirectories.Dequeue();
            if (objTmpSubDirectory == null)
            {
                return blIsValid;
            }
            objFolderIDTemp = (FAT32FolderID)objTmpSubDirectory.FolderID;
            // FolderNodeNumber is a sector number, so e.g. 2040 * 512 = 1,044,480 is the folder's
            // first byte.
            lngOffset = objFolderIDTemp.FolderNodeNumber * BytesPerSector;
            ReadDirEntry(lngOffset);
            blIsValid = true;
            return blIsValid;
        }

        /// <summary>
        /// This function reads all the required Meta Data Portion Information..
        /// </summary>
        private void ReadMetaData()
        {
            // Reads the boot sector geometry; an empty or null block leaves every value as it was,
            // and exceptions are logged.
            MemoryStream objTmpMemoryStr = null;//Holds Memory Stream Reference
            BinaryReader objTmpBinary = null;//Holds Binary Reader Reference
            try
            {
                if (BootSectorBlock != null && BootSectorBlock.Length > 0)
                {
                    objTmpMemoryStr = new MemoryStream(BootSectorBlock);
                    objTmpBinary = new BinaryReader(objTmpMemoryStr);
                    if (objTmpBinary != null && objTmpMemoryStr != null)
                    {
                        // Bytes per sector (2 bytes) at 11, sectors per cluster at 13, reserved
                        // sectors (2 bytes) at 14 and FAT count at 16 leave the position at 17;
                        // skipping 19 reaches the 32-bit sectors-per-FAT field at 36, and skipping
                        // 4 more reaches the root cluster at 44.
                        objTmpMemoryStr.Position = 11;
                        BytesPerSector = objTmpBinary.ReadInt16();
                        SectorsPerCluster = objTmpBinary.ReadByte();
                        NoOfReservedSectors = (int)objTmpBinary.ReadInt16();
                        NoOfFATs = objTmpBinary.ReadByte();
                        objTmpMemoryStr.Position += 19;
                        SectorsPerFAT = objTmpBinary.ReadInt32();
                        objTmpMemoryStr.Position += 4;
                        RootDirFirstCluster = objTmpBinary.ReadInt32();

                        BytesPerCluster = BytesPerSector * SectorsPerCluster;
                        // Example: (32 + 2 * 1000) * 512 = 1,040,384 bytes to cluster 2.
                        RootDirOffset = ((NoOfReservedSectors + (NoOfFATs * SectorsPerFAT)) * BytesPerSector);
                    }
                }
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            finally
            {
                if (objTmpBinary != null)
                {
                    objTmpBinary.Close();
                    objTmpBinary = null;
                }
                if (objTmpMemoryStr != null)
                {
                    objTmpMemoryStr.Close();
                    objTmpMemoryStr = null;
                }


            }
        }

        /// <summary>
        /// This function is used to add a file or folder to a corresponding dictionary
        /// with parentID being key and subitems being values 
        /// </summary>
        /// <param name="p_objReadObject">File Object or Folder Object</param>
        private void AddObjectInCollection(object p_objReadObject)
        {
            // Folders are indexed by node number, added to their parent's child list and given an
            // empty child list of their own; files go to AddFileInCollection with a new empty
            // list, which it uses when a parent has none yet.
            SysFolder objTmpFolder = null;
            List<object> lstSubFolderAndFiles = null;

            try
            {
                lstSubFolderAndFiles = new List<object>();
                if (this.FolderToSubObjectsMap == null)
                {
                    this.FolderToSubObjectsMap = new Dictionary<long, List<object>>();
                }
                if (p_objReadObject.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfolder"))
                {
                    objTmpFolder = (SysFolder)p_objReadObject;

                    // Folders named "." are not stored; ReadNode uses such objects only for their
                    // cluster number or the found event.
                    if ((objTmpFolder != null) && (!string.IsNullOrEmpty(objTmpFolder.Name)) && objTmpFolder.Name.Equals("."))
                    {
                        return;
                    }

                    if (this.FolderIDToFolderObjMap == null)
                    {
                        this.FolderIDToFolderObjMap = new Dictionary<int, SysFolder>();
                    }
                    // The first folder seen for a node number stays in the map.
                    if (objTmpFolder.FolderID != null && (!this.FolderIDToFolderObjMap.ContainsKey((int)objTmpFolder.FolderID.FolderNodeNumber)))
                    {
                        this.FolderIDToFolderObjMap[(int)objTmpFolder.FolderID.FolderNodeNumber] = objTmpFolder;
                    }

                    if (this.FolderToSubObjectsMap == null)
                    {
                        this.FolderToSubObjectsMap = new Dictionary<long, List<object>>();
                    }
                    if (!this.FolderToSubObjectsMap.ContainsKey(objTmpFolder.ParentFolderID))
                    {
                        lstSubFolderAndFiles.Add(objTmpFolder);
                        this.FolderToSubObjectsMap.Add(objTmpFolder.ParentFolderID, lstSubFolderAndFiles);
                    }
                    else
                    {
                        lstSubFolderAndFiles = this.FolderToSubObjectsMap[objTmpFolder.ParentFolderID];
                        lstSubFolderAndFiles.Add(objTmpFolder);
                        this.FolderToSubObjectsMap[objTmpFolder.ParentFolderID] = lstSubFolderAndFiles;
                    }
                    lstSubFolderAndFiles = null;
                    lstSubFolderAndFiles = new List<object>();
                    // Gives every folder a key so GetFolderObjects returns an empty array instead
                    // of null and AddFileInCollection finds a list to extend.
                    if (!this.FolderToSubObjectsMap.ContainsKey(objTmpFolder.FolderID.FolderNodeNumber))
                    {
                        this.FolderToSubObjectsMap.Add(objTmpFolder.FolderID.FolderNodeNumber, lstSubFolderAndFiles);
                    }

                }
                else
                {
                    lstSubFolderAndFiles = AddFileInCollection(p_objReadObject, lstSubFolderAndFiles);
                }
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            finally
            {
                objTmpFolder = null;
                lstSubFolderAndFiles = null;
            }


        }

        /// <summary>
        /// sets the path of the file
        /// </summary>
        /// <param name="p_objGeneric">Generic file object</param>
        private void SetPath(ref object p_objGeneric)
        {
            // Builds a display path under "Partition0": files get one path per parent folder id in
            // FilePath, folders get FolderPath. Only exact SysFile and SysFolder types are
            // handled.
            SysFile objTempFile = null;
            SysFolder objTempFolder = null;
            string strPath = null;
            try
            {
                if (p_objGeneric != null)
                {


                    if (p_objGeneric.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
                    {
                        objTempFile = (SysFile)p_objGeneric;

                        strPath = objTempFile.Name;

                        if (objTempFile.FilePath == null)
                        {
                            objTempFile.FilePath = new List<string>();
                        }

                        //Get the full path
                        if (objTempFile.ParentFolderIDs != null && objTempFile.ParentFolderIDs.Count > 0)
                        {
                            for (int i = 0; i < objTempFile.ParentFolderIDs.Count; i++)
                            {
                                // strPath still holds only the file name here, so with several
                                // parent ids each later path would start from the path built for
                                // the previous one.
                                GetParentName((int)objTempFile.ParentFolderIDs[i].FolderNodeNumber, ref strPath);
                                strPath = GetCorrectPath(strPath);
                                objTempFile.FilePath.Add(strPath);
                            }
                        }
                    }
                    else if (p_objGeneric.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfolder"))
                    {
                        objTempFolder = (SysFolder)p_objGeneric;
                        strPath = objTempFolder.Name;
                        GetParentName((int)objTempFolder.ParentFolderID, ref strPath);
                        strPath = GetCorrectPath(strPath);
                        objTempFolder.FolderPath = strPath;
                    }
                }
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
        }

        /// <summary>
        /// This function is used to get correct path of the file or folder
        /// </summary>
        /// <param name="p_strPath">original path</param>
        /// <returns>new Path</returns>
        private string GetCorrectPath(string p_strPath)
        {
            // ".\." becomes "Partition0\"; otherwise a leading "." segment is cut up to the first
            // backslash, e.g. ".\Docs\a.txt" becomes "Docs\a.txt", and "Partition0\" is put in
            // front.
            if (p_strPath != null)
            {
                if (p_strPath.Equals(@".\."))
                {
                    p_strPath = "Partition0\\";
                }
                else
                {
                    if (p_strPath.StartsWith("."))
                    {
                        p_strPath = p_strPath.Remove(0, p_strPath.IndexOf(@"\") + 1);
                    }
                    p_strPath = "Partition0\\" + p_strPath;
                }
            }
            return p_strPath;
        }

        /// <summary>
        /// This function reads the full path for the file or the folder.The path starts from the ROOT directory.
        /// </summary>
        /// <param name="p_intParentID">The node parent id.</param>
        /// <param name="p_strName">The name.As per the parent id the parent name 
        /// is checked in the Folder Structure</param>
        /// <returns></returns>
        private bool GetParentName(int p_intParentID, ref string p_strName)
        {
            // Climbs FolderIDToFolderObjMap from the given id, putting each folder's name in front
            // of p_strName, until an id is missing or a folder is its own parent. Example: a.txt
            // in Docs (node 2040) whose parent 2032 is not in the map gives "Docs\a.txt". The
            // return value stays false; callers use only the name.
            bool blIsValid = false;
            SysFolder objFolder = null;
            try
            {
                while ((FolderIDToFolderObjMap != null) && FolderIDToFolderObjMap.ContainsKey(p_intParentID))
                {
                    objFolder = FolderIDToFolderObjMap[p_intParentID];
                    if ((objFolder != null))
                    {
                        p_strName = objFolder.Name + '\\' + p_strName;
                    }
                    if ((int)objFolder.ParentFolderID == p_intParentID)
                    {
                        break;
                    }
                    p_intParentID = (int)objFolder.ParentFolderID;
                }
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            return blIsValid;
        }

        /// <summary>
        /// This function is used create the data run values for cluster numbers where the 
        /// data is actually stored .
        /// </summary>
        /// <param name="p_bytDataRunInfo">p_bytDataRunInfo</param>
        /// <param name="p_lengthFieldBytes"> defines number of bytes</param>
        /// <param name="p_offsetFieldBytes">defines byte length</param>
        /// <returns></returns>
        private bool DecodeDataRunByte(byte p_bytDataRunInfo, out int p_lengthFieldBytes, out int p_offsetFieldBytes)
        {
            bool blIsValid = false;
            p_lengthFieldBytes = 0;
            p_offsetFieldBytes = 0;
            try
            {
                //Fetches 1st nibble(rightmost 4 bits)
                p_lengthFieldBytes = ((int)(p_bytDataRunInfo & (0x0f)));
                //Fetches 2nd nibel(leftmost 4 bits) 
                p_offsetFieldBytes = p_bytDataRunInfo & 0xf0;
                p_offsetFieldBytes = (p_offsetFieldBytes >> 4);

                if (p_lengthFieldBytes > 0)
                {
                    blIsValid = true;
                }
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            return blIsValid;
        }

        /// <summary>
        /// This function is used to convert variable lnegth integers to Unsigned 64 bit integer..This 
        /// covers all the constraints where the no of Bytes is less than 8...
        /// </summary>
        /// <param name="binRead"></param>
        /// <param name="p_ibytesToRead">Number of bytes that are to be read</param>
        /// <returns></returns>
        private ulong ConvertToUlong(BinaryReader binRead, int p_ibytesToRead)
        {
            ulong p_dataClustersBytes = 0;
            try
            {
                byte[] newbyt = new byte[8];
                byte[] dataClusters = binRead.ReadBytes(p_ibytesToRead);
                this.CopyBytesInPlace(newbyt, dataClusters);
                p_dataClustersBytes = BitConverter.ToUInt64(newbyt, 0);
                //here we multiply with cluster size which is 4096 bytes
                p_dataClustersBytes = p_dataClustersBytes * 4096;
            }
            catch (Exception valException)
            {
                LogFile.Error(valException.Message);
                LogFile.Error(valException.StackTrace);
            }
            return p_dataClustersBytes;
        }

        /// <summary>
        /// This function is used to covert a small size ( less than sizeof(ulong)) to byte array suitable to be used with UlnongBit
        /// conversion
        /// </summary>
        /// <param name="dest">byte[] array destination</param>
        /// <param name="source">byte[] array source</param>
        private void CopyBytesInPlace(byte[] dest, byte[] source)
        {
            for (int i = source.Length - 1; i >= 0; i--)
            {
                dest[i] = source[i];
            }
        }

        /// <summary>
        /// This function is used to read the Root Directory data from the specified offset
        /// </summary>
        /// <param name="p_lngOffset">p_lngOffset</param>
        /// <returns></returns>
        private bool ReadDirEntry(long p_lngOffset)
        {
            // Parses the directory at the given byte offset with itself as parent: its sector
            // number becomes the parent id, so ReadNode turns it back into this directory's own
            // first cluster for the files it lists.
            bool blIsValid = false;
            uint uiClusterNumberStarCluster = 0;
            long lngOldparentId = 0;
            uiClusterNumberStarCluster = 2;
            lngOldparentId = p_lngOffset / BytesPerSector;
            blIsValid = ReadNode(p_lngOffset, this.RootDirOffset, ref uiClusterNumberStarCluster, lngOldparentId);
            return blIsValid;
        }
        #endregion Private Functions

        #region FAT32 Reader specific functions

        #region jst added
        internal string RemoveInvalidPathChars(string p_inputStr)
        {
            try
            {
                char[] chInvalidChars = Path.GetInvalidPathChars();
                foreach (char ch in chInvalidChars)
                {
                    p_inputStr = p_inputStr.Replace(ch, '_');
                }
            }
            catch (System.Exception)
            {

            }
            return p_inputStr;
        }
        
        /// <summary>
        /// Replaces each character that Path.GetInvalidFileNameChars lists with '_' and trims
        /// spaces, e.g. "a?b " becomes "a_b" on Windows. On Windows the list includes the
        /// backslash, so names cannot add extra segments to the paths CalculateFileInfo splits on
        /// it.
        /// </summary>
        internal string RemoveInvalidChars(string p_inputStr)
        {
            try
            {
                //These are the invalid chars,given by microsoft for naming file.
                char[] chInvalidChars = Path.GetInvalidFileNameChars();
                foreach (char ch in chInvalidChars)
                {
                    p_inputStr = p_inputStr.Replace(ch, '_');
                }
                p_inputStr = p_inputStr.Trim();
            }
            catch(Exception ex)
            {
                LogFile.Error(ex.Message);
                LogFile.Error(ex.StackTrace);
            }
            return p_inputStr;
        }

        #endregion
        #endregion
    }
}
