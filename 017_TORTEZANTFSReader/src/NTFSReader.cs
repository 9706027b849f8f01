using System;
using System.Collections.Generic;
using System.Text;
using TORTEZA.FileSystemReader;
using System.IO;
using TORTEZA.FileSystemItems;
using log4net;

namespace TORTEZA.NTFSReader
{
   public class NTFSReader : IFileSystemReader
   {
      #region member vars
      private byte[] m_btBootSectorBlock;

      private Dictionary<long, List<object>> m_dictFolderToSubObjectsMap;
      private Dictionary<string, object> m_dictFileIDToFileObjMap;
      private short m_shrtBytesPerSector;
      private long m_lngSectorsPerCluster;
      private int m_intBytesPerCluster;

      private int m_intNoOfMFTEntries;
      private uint m_intMFTStartOffset;
      // $MFT itself: its runs tell where each MFT record lies.
      private SysFile m_objMFTFile;

      //defines the logging framework to use
      internal static ILog LogFile;
      #endregion


      #region Events
      public event UpdatePercent eUpdatePercent;
      #endregion


      #region Public Properties

      public byte[] BootSectorBlock
      {
         get { return m_btBootSectorBlock; }
         set { m_btBootSectorBlock = value; }
      }

      public string ReaderID { get; set; }
      public int TotalMFTEntries { get; set; }

      public SCAN_FILTER ScanFilter { get; set; }

      public Dictionary<string, object> FileIDToFileObjMap
        {
            get { return m_dictFileIDToFileObjMap; }
            set { m_dictFileIDToFileObjMap = value; }
        }
      public Dictionary<long, List<object>> FolderToSubObjectsMap
        {
            get { return m_dictFolderToSubObjectsMap; }
            set { m_dictFolderToSubObjectsMap = value; }
        }
        public short BytesPerSector
        {
            get { return m_shrtBytesPerSector; }
            set { m_shrtBytesPerSector = value; }
        }
         public long SectorsPerCluster
        {
            get { return m_lngSectorsPerCluster; }
            set { m_lngSectorsPerCluster = value; }
        }
        public int BytesPerCluster
        {
            get { return m_intBytesPerCluster; }
            set { m_intBytesPerCluster = value; }
        }
        public uint MFTStartOffset
        {
            get { return m_intMFTStartOffset; }
            set { m_intMFTStartOffset = value; }
        }
        public int NoOfMFTEntries
        {
            get { return m_intNoOfMFTEntries; }
            set { m_intNoOfMFTEntries = value; }
        }
        #endregion


        #region Public Methods

        /// <summary>
        /// <para>Initializes the logger used by all NTFSReader objects.</para>
        /// </summary>
        static NTFSReader()
        {
            LogFile = log4net.LogManager.GetLogger("NTFS Reader");
        }

        /// <summary>
        /// <para>NTFSReader Constructor.</para>
        /// <para>Initializes the NTFSReader object with default values.</para>
        /// </summary>
        public NTFSReader()
        {
            BootSectorBlock = null;
            BytesPerSector = -1;
            BytesPerCluster = -1;
            SectorsPerCluster = -1;
            FolderToSubObjectsMap = new Dictionary<long, List<object>>();
            FileIDToFileObjMap = new Dictionary<string, object>();
            ReaderID = string.Empty;
          log4net.Config.XmlConfigurator.Configure();
        }

        /// <summary>
        /// <para>NTFSReader Constructor.</para>
        /// <para>This constructor is an overloaded form of the default constructor.
        /// This also takes the Bootsector block as a parameter as input.</para>
        /// </summary>
        /// <param name="p_objFSReaderParams"></param>
        public NTFSReader(FileSystemReaderParams p_objFSReaderParams)
        {
            BootSectorBlock = p_objFSReaderParams.BootSectorBlock;
            ReadMetaData();
            FolderToSubObjectsMap = new Dictionary<long, List<object>>();
            FileIDToFileObjMap = new Dictionary<string, object>();
            ReaderID = p_objFSReaderParams.ReaderID;
          log4net.Config.XmlConfigurator.Configure();
        }

        /// <summary>
        /// <para>This method is used to fetch all the root files from the file system.</para>
        /// </summary>
        public List<SysFile> GetRootDirectoryFiles()
        {
            List<SysFile> rootFiles = null;
            List<object> fileFolderObjsInRoot = null;
            SysFile tmpFileObj = null;

            // Node 5 is the NTFS root directory record. Names beginning with "$" are system
            // metadata files and are left out. Null comes back when nothing qualifies.
            if (FolderToSubObjectsMap.TryGetValue(5, out fileFolderObjsInRoot))
            {
                foreach (object obj in fileFolderObjsInRoot)
                {
                    if (obj != null && obj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
                    {
                        tmpFileObj = (SysFile)obj;
                        if (tmpFileObj != null && !string.IsNullOrEmpty(tmpFileObj.Name) && !tmpFileObj.Name.StartsWith("$"))
                        {
                            if (rootFiles == null)
                                rootFiles = new List<SysFile>();

                            rootFiles.Add(tmpFileObj);
                        }
                    }
                }
            }
            return rootFiles;
        }

        public bool NormalScan(FSReaderScanParams p_objScanParams)
        {
            bool bStatus = false;
            BinaryReader objSBReader = null;
            MemoryStream objSBMemory = null;
            byte[] rBuffer = null;
            uint currentFileOffset = 0;

            long mftRecordOffset = 0;
            try
            {
                if (eGetBufferEvent != null)
                {
                    if (p_objScanParams != null)
                        ScanFilter = p_objScanParams.ScanFilter;

                    //read the MFT location from the bootsector.
                    objSBMemory = new MemoryStream(BootSectorBlock);
                    objSBReader = new BinaryReader(objSBMemory);
                    // The 8-byte field at boot sector offset 48 holds the MFT's starting cluster;
                    // only its low 4 bytes are read.
                    objSBMemory.Position = 48;

                    //offset of mft file0 from bootsector.
                    currentFileOffset = objSBReader.ReadUInt32();
                    mftRecordOffset = currentFileOffset;
                    //offset in bytes of mft
                    currentFileOffset *= (uint)BytesPerCluster;
                    mftRecordOffset = currentFileOffset;

                    //Store this currentFileOffset as the start of MFT offset.
                    MFTStartOffset = currentFileOffset;

                    // The first record read is $MFT; ReadFileNode on it sets TotalMFTEntries,
                    // which the loop below needs.
                    eGetBufferEvent(out rBuffer, currentFileOffset, 1024);
                    // The fix-up must be put back before parsing, or the last two bytes of each
                    // 512-byte sector still hold the sequence number and not the record data.
                    UpdateSequenceBytes(ref rBuffer);
                    ReadFileNode(rBuffer, currentFileOffset);

                    if (TotalMFTEntries > 0)
                    {
                        //MFT Size / 1024.
                        for (int cnt = 1; cnt < TotalMFTEntries; cnt++)
                        {
                            mftRecordOffset = GetMFTRecordOffset(cnt);

                            eGetBufferEvent(out rBuffer, mftRecordOffset, 1024);
                            UpdateSequenceBytes(ref rBuffer);
                            ReadFileNode(rBuffer, mftRecordOffset);
                        }
                    }
                }

                //Now we will have a complete list of folders & files.
                //link the database files with their stream files.
                CheckEDBFiles();
                bStatus = true;
            }
            catch (Exception exe)
            {
               LogFile.Error(exe.Message);
               LogFile.Error(exe.StackTrace);
               bStatus = false;
            }
            finally
            {
                if (objSBReader != null)
                {
                    objSBReader.Close();
                    objSBReader = null;
                }

                if (objSBMemory != null)
                {
                    objSBMemory.Close();
                    objSBMemory = null;
                }
                rBuffer = null;
            }
            return bStatus;
        }

        /// <summary>
        /// <para>This method is used to fetch the SysFile objects for
        /// the given IDs.</para>
        /// </summary>
        /// <param name="p_objFileIDs"></param>
        public SysFile[] ReadFileNodes(FileID[] p_objFileIDs)
        {
            SysFile[] fileObjs = null;
            int index = 0;
            fileObjs = new SysFile[p_objFileIDs.Length];
            SysFile tmpFile;

            foreach (FileID fileID in p_objFileIDs)
            {
                if (m_dictFileIDToFileObjMap.ContainsKey(fileID.FileNodeNumber.ToString()))
                {
                    tmpFile = (SysFile)m_dictFileIDToFileObjMap[fileID.FileNodeNumber.ToString()];
                    fileObjs[index] = tmpFile;
                }
                index++;
            }
            return fileObjs;
        }

        /// <summary>
        /// <para>This method is used to fetch a subfolder or a file
        /// within a folder whose ID is provided.</para>
        /// </summary>
        /// <param name="p_objFolderID"></param>
        public object[] GetFolderObjects(FolderID p_objFolderID)
        {
            object[] folderObjs = null;
            List<object> SubFolderAndObjsList = null;

            if (p_objFolderID != null && FolderToSubObjectsMap != null &&
                FolderToSubObjectsMap.ContainsKey(p_objFolderID.FolderNodeNumber))
            {
                SubFolderAndObjsList = FolderToSubObjectsMap[p_objFolderID.FolderNodeNumber];
                folderObjs = SubFolderAndObjsList.ToArray();
            }
            return folderObjs;
        }

        /// <summary>
        /// Byte offset of MFT record p_lngRecord, found along the runs of $MFT's data, which need
        /// not lie one after another.
        /// </summary>
        private long GetMFTRecordOffset(long p_lngRecord)
        {
            long lngOffset = p_lngRecord * 1024;

            if (m_objMFTFile != null)
            {
                for (int intRun = 0; intRun < m_objMFTFile.Offsets.Count; intRun++)
                {
                    if (lngOffset < m_objMFTFile.Sizes[intRun])
                        return m_objMFTFile.Offsets[intRun] + lngOffset;
                    lngOffset -= m_objMFTFile.Sizes[intRun];
                }
            }
            return MFTStartOffset + p_lngRecord * 1024;
        }

        /// <summary>
        /// This method takes the offset and the blocksize 
        /// as the input and returns a copy of the 
        /// bytes that it have read.
        /// </summary>
        public int Read(FileID p_objFileID, out byte[] p_btBuffer, long p_lngOffset, int p_intSize)
        {
            int readBytes = 0;
            long startingOffsetOfDataRun = 0;
            object tmpObj = null;
            byte[] btBlock = null;
            MemoryStream objRecordStream = null;
            BinaryReader objRecordReader = null;
            SysFile tmpFile = null;
            EDBFile tmpEDBFile = null;
            long actualOffsetTillFound = 0;
            int bytesReadSoFar = 0;

            p_btBuffer = null;
            try
            {
                if (FileIDToFileObjMap != null)
                {
                    // The lookup key is the node number as a string, matching the keys
                    // AddFileInCollection stores.
                    if (FileIDToFileObjMap.ContainsKey(p_objFileID.FileNodeNumber.ToString()))
                    {
                        FileIDToFileObjMap.TryGetValue(p_objFileID.FileNodeNumber.ToString(), out tmpObj);
                    }
                }

                //check for the type
                if (tmpObj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
                {
                    tmpFile = (SysFile)tmpObj;
                    if (tmpFile != null && tmpFile.Offsets != null && tmpFile.Sizes != null &&
                        (p_lngOffset + p_intSize) <= tmpFile.SizeOnDisk)
                    {
                        //If data resident flag is set and also 
                        //the no of data offsets is just 1 then we will have to
                        //calculate the offset for the file once more.
                        if (tmpFile.IsDataResident && tmpFile.Offsets.Count == 1)
                        {
                            if (eGetBufferEvent != null)
                            {
                                // The record is read from its 1024-aligned start so the fix-up can
                                // be applied; the data is then copied from the offset inside the
                                // record.
                                readBytes = eGetBufferEvent(out btBlock, tmpFile.Offsets[0] - (tmpFile.Offsets[0] % 1024), 1024);
                            }
                            UpdateSequenceBytes(ref btBlock);
                            p_btBuffer = new byte[p_intSize];
                            Array.Copy(btBlock, (tmpFile.Offsets[0] % 1024) + p_lngOffset, p_btBuffer, 0, p_intSize);
                            readBytes = p_intSize;
                        }
                        else
                        {
                            for (int blockIndex = 0; blockIndex < tmpFile.Offsets.Count; blockIndex++)
                            {
                                if (p_lngOffset < actualOffsetTillFound + tmpFile.Sizes[blockIndex])
                                {
                                    // Before any run is passed actualOffsetTillFound is 0 and the
                                    // offset is taken as is; after runs are passed, their total
                                    // bytes come off the requested offset.
                                    if (actualOffsetTillFound == 0)
                                        startingOffsetOfDataRun = tmpFile.Offsets[blockIndex] + p_lngOffset;
                                    else
                                        startingOffsetOfDataRun = tmpFile.Offsets[blockIndex] + (p_lngOffset - actualOffsetTillFound);

                                    // A request that fits in one run is read straight into the
                                    // output buffer; otherwise pieces are copied into a new buffer
                                    // at bytesReadSoFar.
                                    if (p_lngOffset + p_intSize <= actualOffsetTillFound + tmpFile.Sizes[blockIndex] && btBlock == null)
                                    {
                                        if (eGetBufferEvent != null)
                                        {
                                            readBytes = eGetBufferEvent(out p_btBuffer, startingOffsetOfDataRun, p_intSize);
                                        }
                                    }
                                    else
                                    {
                                        if (p_btBuffer == null)
                                        {
                                            p_btBuffer = new byte[p_intSize];
                                        }

                                        if ((p_intSize - bytesReadSoFar) >= actualOffsetTillFound + tmpFile.Sizes[blockIndex] - p_lngOffset)
                                        {
                                            if (eGetBufferEvent != null)
                                            {
                                                readBytes = eGetBufferEvent(out btBlock, startingOffsetOfDataRun, actualOffsetTillFound + tmpFile.Sizes[blockIndex] - p_lngOffset);
                                            }
                                        }
                                        else
                                        {
                                            if (eGetBufferEvent != null)
                                            {
                                                readBytes = eGetBufferEvent(out btBlock, startingOffsetOfDataRun, (long)(p_intSize - bytesReadSoFar));
                                            }
                                        }
                                        Array.Copy(btBlock, 0, p_btBuffer, bytesReadSoFar, btBlock.Length);
                                    }
                                }
                                actualOffsetTillFound += tmpFile.Sizes[blockIndex];

                                bytesReadSoFar += readBytes;
                                p_lngOffset += readBytes;
                                if (bytesReadSoFar == p_intSize)
                                    return bytesReadSoFar;
                            }
                        }
                    }
                }
                else if (tmpObj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.edbfile"))
                {
                    tmpEDBFile = (EDBFile)tmpObj;
                    if (tmpEDBFile != null && tmpEDBFile.Offsets != null && tmpEDBFile.Sizes != null &&
                        (p_lngOffset + p_intSize) <= tmpEDBFile.SizeOnDisk)
                    {
                        //If data resident flag is set and also 
                        //the no of data offsets is just 1 then we will have to
                        //calculate the offset for the file once more.
                        if (tmpEDBFile.IsDataResident && tmpEDBFile.Offsets.Count == 1)
                        {
                            if (eGetBufferEvent != null)
                            {
                                readBytes = eGetBufferEvent(out btBlock, tmpEDBFile.Offsets[0] - (tmpEDBFile.Offsets[0] % 1024), 1024);
                            }
                            UpdateSequenceBytes(ref btBlock);
                            p_btBuffer = new byte[p_intSize];
                            Array.Copy(btBlock, (tmpEDBFile.Offsets[0] % 1024) + p_lngOffset, p_btBuffer, 0, p_intSize);
                            readBytes = p_intSize;
                        }
                        else
                        {
                            for (int blockIndex = 0; blockIndex < tmpEDBFile.Offsets.Count; blockIndex++)
                            {
                                if (p_lngOffset < actualOffsetTillFound + tmpEDBFile.Sizes[blockIndex])
                                {
                                    if (actualOffsetTillFound == 0)
                                        startingOffsetOfDataRun = tmpEDBFile.Offsets[blockIndex] + p_lngOffset;
                                    else
                                        startingOffsetOfDataRun = tmpEDBFile.Offsets[blockIndex] + (p_lngOffset - actualOffsetTillFound);

                                    if (p_lngOffset + p_intSize <= actualOffsetTillFound + tmpEDBFile.Sizes[blockIndex] && btBlock == null)
                                    {
                                        if (eGetBufferEvent != null)
                                        {
                                            readBytes = eGetBufferEvent(out p_btBuffer, startingOffsetOfDataRun, p_intSize);
                                        }
                                    }
                                    else
                                    {
                                        if (p_btBuffer == null)
                                        {
                                            p_btBuffer = new byte[p_intSize];
                                        }

                                        if ((p_intSize - bytesReadSoFar) >= actualOffsetTillFound + tmpEDBFile.Sizes[blockIndex] - p_lngOffset)
                                        {
                                            if (eGetBufferEvent != null)
                                            {
                                                readBytes = eGetBufferEvent(out btBlock, startingOffsetOfDataRun, actualOffsetTillFound + tmpEDBFile.Sizes[blockIndex] - p_lngOffset);
                                            }
                                        }
                                        else
                                        {
                                            if (eGetBufferEvent != null)
                                            {
                                                readBytes = eGetBufferEvent(out btBlock, startingOffsetOfDataRun, (long)(p_intSize - bytesReadSoFar));
                                            }
                                        }
                                        Array.Copy(btBlock, 0, p_btBuffer, bytesReadSoFar, btBlock.Length);
                                    }
                                }
                                actualOffsetTillFound += tmpEDBFile.Sizes[blockIndex];

                                bytesReadSoFar += readBytes;
                                p_lngOffset += readBytes;
                                if (bytesReadSoFar == p_intSize)
                                    return bytesReadSoFar;
                            }
                        }
                    }
                }
            }
            catch (Exception exe)
            {
               LogFile.Error(exe.Message);
               LogFile.Error(exe.StackTrace);
            }
            finally
            {
                tmpFile = null;

                if (objRecordReader != null)
                {
                    objRecordReader.Close();
                    objRecordReader = null;
                }

                if (objRecordStream != null)
                {
                    objRecordStream.Close();
                    objRecordStream = null;
                }
            }
            return readBytes;
        }

        /// <summary>
        /// <para>This method is used for Processing of file system.</para>
        /// </summary>
        /// <param name="p_objScanParams"></param>
        public bool FormattedScan(FSReaderScanParams p_objScanParams)
        {
            return false;
        }

        public PartitionInfo GetPartitionInfo(byte[] p_btBootSector, long p_lngRelativeOffset)
        {
            PartitionInfo partInfo = null;
            MemoryStream objBootSectorStream = null;
            BinaryReader objBootSectorReader = null;
            ulong totalSectorsInPartition = 0;
            objBootSectorStream = new MemoryStream(p_btBootSector);
            objBootSectorReader = new BinaryReader(objBootSectorStream);
            partInfo = new PartitionInfo();
            partInfo.FileSystemType = FileSystemType.NTFS;
            partInfo.PartitionLabel = "Partition0";
            objBootSectorStream.Position = 40;
            totalSectorsInPartition = objBootSectorReader.ReadUInt64();
            // Offset 40 holds the total sector count; it is multiplied by the sector size read
            // from the reader's own boot sector, not by one from this buffer.
            partInfo.TotalSpace = (long)totalSectorsInPartition * BytesPerSector;
            partInfo.Offset = p_lngRelativeOffset;

            return partInfo;
        }
        #endregion


        #region events
        public event DelFileFound eFileFoundEvent;
        public event DelFolderFound eFolderFoundEvent;
        #endregion


        #region Private Methods
        /// <summary>
        /// This method checks for any file whose parent is table, which 
        /// is created when we are trying to get to STM file.
        /// </summary>
        private void CheckEDBFiles()
        {
            List<object> listOfFilesFolders = null;
            EDBFile tmpEDBFile = null;

            if (FolderToSubObjectsMap == null)
                return;

            foreach (long sFoldNum in FolderToSubObjectsMap.Keys)
            {
                listOfFilesFolders = FolderToSubObjectsMap[sFoldNum];

                if (listOfFilesFolders != null)
                {
                    foreach (object obj in listOfFilesFolders)
                    {
                        if (obj != null && obj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.edbfile"))
                        {
                            tmpEDBFile = (EDBFile)obj;
                            UpdateEDBFile(ref tmpEDBFile, listOfFilesFolders);
                        }
                    }
                }
            }
        }

        private void UpdateEDBFile(ref EDBFile p_objEDBFile, List<object> p_objListOfFilesFolders)
        {
            string fileNameWoExt = null;
            SysFile tmpSysFile = null;

            if (p_objEDBFile == null || p_objListOfFilesFolders == null ||
                string.IsNullOrEmpty(p_objEDBFile.Name))
                return;

            // LastIndexOf returns -1 for a name with no dot, which makes Substring throw;
            // ReadRecords only wraps names whose text ends in edb.
            fileNameWoExt = p_objEDBFile.Name.Substring(0,p_objEDBFile.Name.LastIndexOf("."));

            foreach (object currObj in p_objListOfFilesFolders)
            {
                if (currObj != null && currObj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
                {
                    tmpSysFile = (SysFile)currObj;
                    // The match is by substring, so the first file in the same folder whose name
                    // contains the database's base name is taken as its stream file.
                    if (tmpSysFile != null && !string.IsNullOrEmpty(tmpSysFile.Name) &&
                        tmpSysFile.Name.Contains(fileNameWoExt))
                    {
                        //get the path with STM extension.
                        foreach (string fName in tmpSysFile.FilePath)
                        {
                            // When several paths end in ".stm", the last one is kept.
                            if (fName.EndsWith(".stm"))
                                p_objEDBFile.STMPath = fName;
                        }

                        p_objEDBFile.STMOffsets = tmpSysFile.Offsets;
                        p_objEDBFile.STMSizes = tmpSysFile.Sizes;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// <para>This method is used to calculate Negative Offset of DataRun.</para>
        /// </summary>
        private ulong calNegDataRunOffset(byte[] p_bOffset, ulong p_ulOffset)
        {
            try
            {
                //bytes to pad
                byte[] maskBytes = new byte[8];
                for (int i = 0; i < 8; i++)
                {
                    maskBytes[i] = 0x0;
                }

                // The two's complement of the value gives its size when it is read as negative;
                // the mask built below then keeps only as many low bytes as the run field had.
                p_ulOffset = ~(p_ulOffset) + 1;

                for (int i = 0; i < p_bOffset.Length; i++)
                {
                    maskBytes[i] = 0xFF;
                }
                // With a 2-byte field the mask is 0xFFFF, so only the low 16 bits of the
                // complemented value are kept.
                p_ulOffset = (p_ulOffset & BitConverter.ToUInt64(maskBytes, 0));
            }
            catch (Exception exc)
            {
               LogFile.Error(exc.Message);
               LogFile.Error(exc.StackTrace);
            }

            return p_ulOffset;
        }

      /// <summary>
      /// This will read volume information and we need to get:
      /// 1. Sector size.
      /// 2. Number of Sectors per cluster.
      /// </summary>
      private void ReadMetaData()
      {
         MemoryStream objRecordStream = null;
         BinaryReader objRecordReader = null;

         try
         {
            if (BootSectorBlock != null && BootSectorBlock.Length > 0)
            {
               objRecordStream = new MemoryStream(BootSectorBlock);
               objRecordReader = new BinaryReader(objRecordStream);

               if (objRecordReader != null && objRecordStream != null)
               {
                  // The boot sector stores bytes per sector at offset 0x0B as 2 bytes, followed by
                  // sectors per cluster.
                  objRecordStream.Position = 0x0B;

                  BytesPerSector = objRecordReader.ReadInt16();

                  SectorsPerCluster = objRecordReader.ReadByte();

                  BytesPerCluster = (int)(BytesPerSector * SectorsPerCluster);
               }
            }
         }
         catch (Exception exc)
         {
            LogFile.Error(exc.Message);
            LogFile.Error(exc.StackTrace);
         }
         finally
         {
            if (objRecordReader != null)
            {
               objRecordReader.Close();
               objRecordReader = null;
            }
            if (objRecordStream != null)
            {
               objRecordStream.Close();
               objRecordStream = null;
            }
         }
      }

      /// <summary>
      /// This function will read the file node passed to it
      /// and will find all the attributes of it.
      /// It will extract Filename & Datarun offsets.
      /// </summary>
      /// <param name="p_btBuffer"></param>
      /// <param name="p_lngCurrentFileOffset"></param>
      private void ReadFileNode(byte[] p_btBuffer, long p_lngCurrentFileOffset)
      {
         MemoryStream objRecordStream = null;
         BinaryReader objRecordReader = null;
         SysFile recordOfFile = null;
         FileID tmpFileID = null;
         SysFolder recordOfFolder = null;
         FolderID tmpFolderID = null;

         ushort ATTR_OffsetOfFirstATTR = 0;
         bool bIsFolder = false;
         int nextAttribute = 0,
             nextAttributeSize = 0;
         uint bFlags = 0;
        
         //To Read Attributes.
         object r_objInfo = new object();

         try
         {
            objRecordStream = new MemoryStream(p_btBuffer);
            objRecordReader = new BinaryReader(objRecordStream);

            //offset to the attribute headers.
            objRecordStream.Position = (long)(0x14);

            //2 bytes
            ATTR_OffsetOfFirstATTR = objRecordReader.ReadUInt16();

            //seek to the start off first attribute.                  
            if ((long)ATTR_OffsetOfFirstATTR < objRecordStream.Length)
            {
               objRecordStream.Position = (long)ATTR_OffsetOfFirstATTR;
            }
            else
            {
               return;
            }

            // The loop skips attributes until type 48, the file name, whose flags decide below
            // whether the record is a file or a folder.
            if (objRecordStream.Position + 4 < objRecordStream.Length)
               while ((nextAttribute = objRecordReader.ReadInt32()) != (int)ATTRIBUTES.FILE_NAME)
               {
                  if (-1 == nextAttribute || 0 == nextAttribute)
                     break;

                  if (objRecordStream.Position + 4 < objRecordStream.Length)
                     nextAttributeSize = objRecordReader.ReadInt32();
                  else
                  {
                     return;
                  }

                  // Type and length were read; going back 8 bytes and seeking by the length lands
                  // on the next attribute header.
                  objRecordStream.Position -= 8;

                  if (nextAttributeSize > 0 && nextAttributeSize < objRecordStream.Length)
                     objRecordStream.Seek(nextAttributeSize, SeekOrigin.Current);
                  else
                  {
                     return;
                  }
               }

            if (-1 == nextAttribute || nextAttribute == 0)
               return;


            objRecordStream.Position -= 4;
            long orgOffset = objRecordStream.Position;

            // From the file-name attribute start, 80 bytes on sits that attribute's flags field.
            objRecordStream.Seek(80, SeekOrigin.Current);
            bFlags = objRecordReader.ReadUInt32();


            //check if this is a folder.
            if ((bFlags & 268435456) == 268435456)
            {
               bIsFolder = true;
            }
            else if ((bFlags & 32) == 32)
            {
               bIsFolder = false;
            }

            // Offset 44 in the record header holds the record's own node number.
            objRecordStream.Seek(44, SeekOrigin.Begin);

            if (!bIsFolder)
            {
               recordOfFile = new SysFile();
               tmpFileID = new FileID();
               tmpFileID.FileNodeNumber = objRecordReader.ReadInt32();
               recordOfFile.FileID = tmpFileID;
               objRecordStream.Position = (long)ATTR_OffsetOfFirstATTR;
            }
            else
            {
               recordOfFolder = new SysFolder();
               tmpFolderID = new FolderID();
               tmpFolderID.FolderNodeNumber = objRecordReader.ReadInt32();
               tmpFolderID.ReaderID = ReaderID;
               recordOfFolder.FolderID = tmpFolderID;
               objRecordStream.Position = (long)ATTR_OffsetOfFirstATTR;
            }

            if (!bIsFolder)
            {
               r_objInfo = recordOfFile;
            }
            else
            {
               r_objInfo = recordOfFolder;
            }

            ReadRecords(objRecordReader, ref r_objInfo, p_lngCurrentFileOffset);
         }
         catch (Exception exc)
         {
            LogFile.Error(exc.Message);
            LogFile.Error(exc.StackTrace);
         }
         finally
         {
            if (objRecordReader != null)
            {
               objRecordReader.Close();
               objRecordReader = null;
            }
            if (objRecordStream != null)
            {
               objRecordStream.Close();
               objRecordStream = null;
            }
            recordOfFile = null;
            tmpFileID = null;
            recordOfFolder = null;
            tmpFolderID = null;
            r_objInfo = null;
         }      
      }

      /// <summary>
      /// <para>This function will read the Filename and Datarun
      /// attributes of the file once the 1st attribute is read.</para>
      /// </summary>
      /// <param name="p_objReader"></param>
      /// <param name="p_objGeneric"></param>
      /// <param name="p_lngCurrentFileOffset"></param>
      /// <returns></returns>
      private bool ReadRecords(BinaryReader p_objReader, ref object p_objGeneric, long p_lngCurrentFileOffset)
      {
         bool bStatus = false;

         int headerType = 0,
            headerOrgSize = 0;

         byte[] buf = null;
         SysFile tmpSysFile = null;
         EDBFile tmpEDBFile = null;
         SysFolder tmpSysFolder = null;

         //Length of the unicode file name.
         short nameLen = 0;
         short fileNameTyp = 0;
         long offsetAfterAttribute = 0;
         Encoding unicode = null;
         string unicodeStr = null;
         long orgOffset = 0;
         short fileFlags = 0;
         int parentFolderID = 0;
         int lengthWritten = 0;
         ulong dataRunCumulativeOffset = 0;
         ulong dataRunOffset = 0;
         byte dataRunInfo = 0x00;
         int lengthFieldBytes = 0x00;
         int offsetFieldBytes = 0x00;
         ulong runLength = 0;
         ulong offsetTmp = 0;
         byte[] offsetBuf = null;
         byte dataRunsOffset = 0x00;
         int nonResidentFlag = 0;
         FolderID tmpFolderID = null;
      
         if (p_objReader != null && p_objGeneric != null)
         {
            try
            {
               if (p_objGeneric.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
               {
                  tmpSysFile = (SysFile)p_objGeneric;

                  orgOffset = p_objReader.BaseStream.Position;
                  p_objReader.BaseStream.Seek(22, SeekOrigin.Begin);
                  fileFlags = p_objReader.ReadInt16();

                  // Bit 0x01 of the record flags at offset 22 means the record is in use; when it
                  // is clear the file is marked deleted.
                  if (Convert.ToBoolean(fileFlags & 0x01))
                     tmpSysFile.Deleted = false;
                  else
                     tmpSysFile.Deleted = true;

                  p_objReader.BaseStream.Position = orgOffset;
                  while ((headerType = p_objReader.ReadInt32()) != -1)
                  {
                     headerOrgSize = p_objReader.ReadInt32();

                     // An attribute length of zero, below zero or above 1024 cannot fit in one
                     // record, so parsing ends.
                     if (headerOrgSize > 1024 || headerOrgSize <= 0)
                        break;
                     // The end of the attribute is fixed now, so each case can read any part of it
                     // and the seek below still reaches the next header.
                     offsetAfterAttribute = p_objReader.BaseStream.Position - 8 + headerOrgSize;

                     switch (headerType)
                     {
                        case (int)ATTRIBUTES.STANDARD_INFO: //standard info attributes
                           p_objReader.BaseStream.Position += 0x10;

                           //time when file was created.
                           tmpSysFile.Created = DateTime.FromFileTime(p_objReader.ReadInt64());

                           //time when file record is last modified.
                           tmpSysFile.Modified = DateTime.FromFileTime(p_objReader.ReadInt64());

                           p_objReader.BaseStream.Position += 0x8;

                           //time when this file was last accessed.
                           tmpSysFile.LastAccess = DateTime.FromFileTime(p_objReader.ReadInt64());

                           break;

                        case (int)ATTRIBUTES.FILE_NAME:

                           p_objReader.BaseStream.Position += 0x10;

                           if (tmpSysFile.ParentFolderIDs == null)
                              tmpSysFile.ParentFolderIDs = new List<FolderID>();

                           tmpFolderID = new FolderID();
                           tmpFolderID.FolderNodeNumber = p_objReader.ReadInt32();
                           tmpFolderID.ReaderID = ReaderID;
                           tmpSysFile.FileID.ParentFolderID = tmpFolderID;

                           // A file with several file-name attributes, such as long and short
                           // names, often names the same parent; the parent is only added once.
                           if(!CheckParentFolderExists(ref tmpSysFile, tmpFolderID))
                           {
                              tmpSysFile.ParentFolderIDs.Add(tmpFolderID);
                           }

                           p_objReader.BaseStream.Position += 0x3C;
                           nameLen = p_objReader.ReadByte();

                           fileNameTyp = p_objReader.ReadByte();
                           // The name length counts UTF-16 characters, two bytes each.
                           nameLen *= 2;
                           unicode = Encoding.Unicode;

                           switch (fileNameTyp)
                           {
                              case 0: //long name
                              case 1: //long name
                              case 3: //long name
                                 buf = p_objReader.ReadBytes(nameLen);
                                 tmpSysFile.Name = unicode.GetString(buf).Replace("\0", " ");
                                 tmpSysFile.Name = removeInvalidPathChars(tmpSysFile.Name);
                                 break;

                              case 2: //short name
                                 buf = p_objReader.ReadBytes(nameLen);
                                 tmpSysFile.ShortName = unicode.GetString(buf).Replace("\0", " ");
                                 tmpSysFile.ShortName = removeInvalidPathChars(tmpSysFile.ShortName);
                                 break;
                           }
                           break;

                        case (int)ATTRIBUTES.DATA: //data
                           // Only the first data attribute fills the size and runs; a later data
                           // stream in the same record is skipped once a size has been set.
                           if ((tmpSysFile.SizeOnDisk == 0) && (tmpSysFile.ActualSize == 0))
                           {

                              nonResidentFlag = p_objReader.ReadByte();

                              if (1 == nonResidentFlag)
                              {
                                 tmpSysFile.IsDataResident = false;

                                 p_objReader.BaseStream.Seek(23, SeekOrigin.Current);
                                 dataRunsOffset = p_objReader.ReadByte();
                                 // The byte read here is used as an offset from the attribute
                                 // start; 57 bytes have been consumed since then, so the seek
                                 // lands on that offset. Its value must be at least 57, or the
                                 // seek goes backward.
                                 p_objReader.BaseStream.Seek(dataRunsOffset - 57, SeekOrigin.Current);

                                 tmpSysFile.SizeOnDisk = p_objReader.ReadInt64();
                                 tmpSysFile.ActualSize = p_objReader.ReadInt64();

                                 p_objReader.BaseStream.Seek(8, SeekOrigin.Current);

                                 tmpSysFile.Offsets = new List<long>();
                                 tmpSysFile.Sizes = new List<long>();

                                 dataRunInfo = p_objReader.ReadByte();

                                 lengthFieldBytes = dataRunInfo & 0xf;
                                 offsetFieldBytes = dataRunInfo & 0xf0;
                                 offsetFieldBytes = offsetFieldBytes >> 4;

                                
                                 dataRunCumulativeOffset = 0;

                                 // Decoding ends on a header whose low half is zero; the header
                                 // byte split just above is recomputed by this call on each pass.
                                 while (DecodeDataRunByte(dataRunInfo, out lengthFieldBytes, out offsetFieldBytes))
                                 {
                                    runLength = ConvertToUlong(p_objReader, lengthFieldBytes);
                                    dataRunOffset = ConvertToUlong(p_objReader, offsetFieldBytes, ref offsetBuf);

                                    // A set top bit in the last byte read means the run offset is
                                    // negative, so it moves the running cluster position backward
                                    // instead of forward.
                                    if (offsetBuf != null && offsetBuf.Length > 0 && offsetBuf[offsetBuf.Length - 1] > 0x7F)
                                    {
                                       // ConvertToUlong scaled by the cluster size, so dividing by it
                                       // gives the raw cluster count back before the negative value
                                       // is worked out.
                                       dataRunOffset = dataRunOffset / (ulong)BytesPerCluster;
                                       dataRunOffset = calNegDataRunOffset(offsetBuf, dataRunOffset);
                                       dataRunCumulativeOffset -= dataRunOffset;
                                    }
                                    else
                                    {
                                       dataRunCumulativeOffset += (dataRunOffset / (ulong)BytesPerCluster);
                                    }

                                    // Run offsets in NTFS are relative to the run before; the sum
                                    // is kept in clusters and multiplied by the cluster size to give
                                    // a byte offset. For example runs of +100 and then -20 clusters
                                    // give 409600 and 327680 with 4096-byte clusters.
                                    tmpSysFile.Offsets.Add((long)dataRunCumulativeOffset * BytesPerCluster);
                                    // The run length was already multiplied by the cluster size in
                                    // ConvertToUlong, so Sizes holds bytes.
                                    tmpSysFile.Sizes.Add((long)runLength);

                                    dataRunInfo = p_objReader.ReadByte();

                                    if (dataRunInfo == 0)
                                       break;
                                 }
                              }
                              else //the file is resident.
                              {
                                 tmpSysFile.IsDataResident = true;

                                 p_objReader.BaseStream.Seek(7, SeekOrigin.Current);

                                 //define the variable each time.
                                 if (tmpSysFile.Sizes == null)
                                    tmpSysFile.Sizes = new List<long>();

                                 //define the variable each time.
                                 if (tmpSysFile.Offsets == null)
                                    tmpSysFile.Offsets = new List<long>();

                                 lengthWritten = p_objReader.ReadInt32();

                                 tmpSysFile.Sizes.Add(lengthWritten);
                                 tmpSysFile.ActualSize = lengthWritten;
                                 // Resident data gets a fixed 4096 size on disk so that the size
                                 // test in Read accepts requests up to that bound.
                                 tmpSysFile.SizeOnDisk = 4096;

                                 //get the offset where this resident file starts.
                                 tmpSysFile.Offsets.Add(p_lngCurrentFileOffset + p_objReader.BaseStream.Position + 4);
                              }
                           }
                           break;
                     }

                     //*** moving on, I don't interpret any of the following attributes

                     p_objReader.BaseStream.Seek(offsetAfterAttribute, SeekOrigin.Begin);
                  }

                  //calculate the total no of MFT entries.
                  if(tmpSysFile != null && !string.IsNullOrEmpty(tmpSysFile.Name) && 
                     tmpSysFile.Name.Equals("$MFT") && tmpSysFile.SizeOnDisk > 0)
                  {
                     // The $MFT record's size on disk divided by 1024 gives the record count; for
                     // example 262144 bytes gives 256 records, which NormalScan then walks.
                     TotalMFTEntries = (int)(tmpSysFile.SizeOnDisk / 1024);
                     m_objMFTFile = tmpSysFile;
                  }

                  //once the file name and the run is found out we will search for the parent.
                  //we need to set the Path for Folder.

                  //Set the Proper path for all the files and folders.
                  SetPath(ref p_objGeneric);

                  if (tmpSysFile != null)
                  {
                     // With the filter on, only the listed mail and database extensions are kept;
                     // any other file is neither stored nor reported.
                     if (!ScanFilter.ALL)
                     {
                        if (!string.IsNullOrEmpty(tmpSysFile.Name) && tmpSysFile.Name.Contains("."))
                        {
                           string ext = tmpSysFile.Name.Substring(tmpSysFile.Name.LastIndexOf("."));
                           if(!string.IsNullOrEmpty(ext) &&
                              ((ScanFilter.EDB && ext.ToLower().Equals(".edb")) || 
                              (ScanFilter.OST && ext.ToLower().Equals(".ost")) ||
                              (ScanFilter.PST && ext.ToLower().Equals(".pst")) ||
                              (ScanFilter.BAT && ext.ToLower().Equals(".bat")) ||
                              (ScanFilter.DBX && ext.ToLower().Equals(".dbx")) ||
                              (ScanFilter.EML && ext.ToLower().Equals(".eml")) ||
                              (ScanFilter.MSG && ext.ToLower().Equals(".msg")) ||
                              (ScanFilter.NSF && ext.ToLower().Equals(".nsf")) ||
                              (ScanFilter.OLM && ext.ToLower().Equals(".olm"))))
                           {
                              // Files ending in edb are wrapped as EDBFile so that CheckEDBFiles
                              // can later link each to its stream file.
                              if (ext.ToLower().EndsWith("edb"))
                              {
                                 tmpEDBFile = new EDBFile(tmpSysFile);

                                 //add this file to the collections.
                                 AddObjectInCollection(tmpEDBFile);
                                 if (eFileFoundEvent != null)
                                    eFileFoundEvent(tmpEDBFile);
                              }
                              else
                              {
                                 //add this file to the collections.
                                 AddObjectInCollection(tmpSysFile);
                                 if (eFileFoundEvent != null)
                                    eFileFoundEvent(tmpSysFile);
                              }
                              
                           }
                        }
                     }
                     else
                     {
                        if (tmpSysFile.Name.ToLower().EndsWith("edb"))
                        {
                           tmpEDBFile = new EDBFile(tmpSysFile);

                           //add this file to the collections.
                           AddObjectInCollection(tmpEDBFile);
                           if (eFileFoundEvent != null)
                              eFileFoundEvent(tmpEDBFile);
                        }
                        else
                        {
                           //add this file to the collections.
                           AddObjectInCollection(tmpSysFile);
                           if (eFileFoundEvent != null)
                              eFileFoundEvent(tmpSysFile);
                        }

                        
                     }
                  }
               }
               else if (p_objGeneric.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfolder"))
               {
                  tmpSysFolder = (SysFolder)p_objGeneric;

                  orgOffset = p_objReader.BaseStream.Position;
                  p_objReader.BaseStream.Seek(22, SeekOrigin.Begin);
                  fileFlags = p_objReader.ReadInt16();

                  // As for files, only the in-use bit counts; a deleted folder keeps its directory
                  // bit.
                  if (Convert.ToBoolean(fileFlags & 0x01))
                     tmpSysFolder.Deleted = false;
                  else
                     tmpSysFolder.Deleted = true;

                  p_objReader.BaseStream.Position = orgOffset;
                  while ((headerType = p_objReader.ReadInt32()) != -1)
                  {
                     headerOrgSize = p_objReader.ReadInt32();

                     if (headerOrgSize > 1024 || headerOrgSize <= 0)
                        break;
                     offsetAfterAttribute = p_objReader.BaseStream.Position - 8 + headerOrgSize;

                     switch (headerType)
                     {
                        case (int)ATTRIBUTES.STANDARD_INFO: //standard info attributes
                           p_objReader.BaseStream.Position += 0x10;

                           //time when folder was created.
                           tmpSysFolder.Created = DateTime.FromFileTime(p_objReader.ReadInt64());

                           //time when file record is last modified.
                           tmpSysFolder.Modified = DateTime.FromFileTime(p_objReader.ReadInt64());

                           p_objReader.BaseStream.Position += 0x8;

                           //time when this file was last accessed.
                           tmpSysFolder.LastAccess = DateTime.FromFileTime(p_objReader.ReadInt64());
                           break;

                        case (int)ATTRIBUTES.FILE_NAME:
                           p_objReader.BaseStream.Position += 0x10;

                           tmpSysFolder.ParentFolderID = p_objReader.ReadInt32();

                           p_objReader.BaseStream.Position += 0x3C;
                           nameLen = p_objReader.ReadByte();

                           fileNameTyp = p_objReader.ReadByte();
                           nameLen *= 2;
                           unicode = Encoding.Unicode;

                           switch (fileNameTyp)
                           {
                              case 0: //long name
                              case 1: //long name
                              case 3: //long name
                                 buf = p_objReader.ReadBytes(nameLen);
                                 tmpSysFolder.Name = unicode.GetString(buf).Replace("\0", " ");
                                 tmpSysFolder.Name = removeInvalidPathChars(tmpSysFolder.Name);
                                 break;

                              case 2: //short name
                                 buf = p_objReader.ReadBytes(nameLen);
                                 tmpSysFolder.ShortName = unicode.GetString(buf).Replace("\0", " ");
                                 tmpSysFolder.ShortName = removeInvalidPathChars(tmpSysFolder.ShortName);
                                 break;
                           }
                           break;
                     }

                     //*** moving on, I don't interpret any of the following attributes

                     p_objReader.BaseStream.Seek(offsetAfterAttribute, SeekOrigin.Begin);
                  }

                  //once the file name and the run is found out we will search for the parent.
                  //we need to set the Path for Folder.

                  //Set the Proper path for all the files and folders.
                  SetPath(ref p_objGeneric);

                  //add this folder to the collections.
                  AddObjectInCollection(tmpSysFolder);
                  if (eFolderFoundEvent != null)
                     eFolderFoundEvent(tmpSysFolder);
               }


               bStatus = true;
            }
            catch (Exception exe)
            {
               bStatus = false;
               LogFile.Error(exe.Message);
               LogFile.Error(exe.StackTrace);
            }
            finally
            {
               buf = null;
               unicode = null;
               tmpSysFile = null;
               tmpSysFolder = null;
            }
         }
         return bStatus;
      }

      /// <summary>
      ///    <para>This method is used to add a SysFile or a SysFolder instance to the
      /// collection. Stores a list of Folders with ID as key and a list of
      /// Objects as its value inside it.</para>
      /// </summary>
      /// <param name="p_objReadObject"></param>
      private void AddObjectInCollection(object p_objReadObject)
      {
         SysFolder tmpFolderObj = null;
         List<object> fileFolderObjList = null;

         try
         {
            fileFolderObjList = new List<object>();

            if (FolderToSubObjectsMap == null)
            {
               FolderToSubObjectsMap = new Dictionary<long, List<object>>();
            }

            if (p_objReadObject.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfolder"))
            {
               tmpFolderObj = (SysFolder)p_objReadObject;

               if (FolderToSubObjectsMap == null)
                  FolderToSubObjectsMap = new Dictionary<long, List<object>>();

               // A folder creates its parent's list when there is none and is added to it.
               if (!FolderToSubObjectsMap.ContainsKey(tmpFolderObj.ParentFolderID))
               {
                  FolderToSubObjectsMap.Add(tmpFolderObj.ParentFolderID, fileFolderObjList);
               }
               FolderToSubObjectsMap[tmpFolderObj.ParentFolderID].Add(tmpFolderObj);

               if (!FolderToSubObjectsMap.ContainsKey(tmpFolderObj.FolderID.FolderNodeNumber))
               {
                  // The folder's own node number gets a list of its own for the files and folders
                  // under it.
                  FolderToSubObjectsMap.Add(tmpFolderObj.FolderID.FolderNodeNumber, new List<object>());
               }
            }
            else
            {
               fileFolderObjList = AddFileInCollection(p_objReadObject, fileFolderObjList);
            }
         }
         catch (Exception exe)
         {
            LogFile.Error(exe.Message);
            LogFile.Error(exe.StackTrace);
         }
         finally
         {
            tmpFolderObj = null;
            fileFolderObjList = null;
         }
      }

       /// <summary>
        ///     <para>This method is used to add a file to the file and folder collections.</para>
        /// </summary>
		private List<object> AddFileInCollection(object p_objGenericFileObj, List<object> p_objList)
        {
			EDBFile tmpEDBFileObj = null;
			SysFile tmpFileObj = null;

			if (p_objGenericFileObj == null || p_objList == null)
			return p_objList;

			if (FileIDToFileObjMap == null)
			   FileIDToFileObjMap = new Dictionary<string, object>();

			if (p_objGenericFileObj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
			{
			   tmpFileObj = (SysFile)p_objGenericFileObj;

			   if (!FileIDToFileObjMap.ContainsKey(tmpFileObj.FileID.FileNodeNumber.ToString()))
				  FileIDToFileObjMap.Add(tmpFileObj.FileID.FileNodeNumber.ToString(), tmpFileObj);
			   
				   if (tmpFileObj.ParentFolderIDs != null)
				   {
						for (int index = 0; index < tmpFileObj.ParentFolderIDs.Count; index++)
						{
							// A file with several parents is added to each parent's list; when a
							// parent has no list, the passed list becomes its list.
							if (FolderToSubObjectsMap.ContainsKey(tmpFileObj.ParentFolderIDs[index].FolderNodeNumber))
							{
								p_objList = null;
								//SubFolderAndFilesList is a cache here.
								p_objList = FolderToSubObjectsMap[tmpFileObj.ParentFolderIDs[index].FolderNodeNumber];
								p_objList.Add(tmpFileObj);
								FolderToSubObjectsMap[tmpFileObj.ParentFolderIDs[index].FolderNodeNumber] = p_objList;
							}
							else
							{
								p_objList.Add(tmpFileObj);
								// The same list object can end up under several parent numbers, so
								// a later addition shows under all of them.
								FolderToSubObjectsMap.Add(tmpFileObj.ParentFolderIDs[index].FolderNodeNumber, p_objList);
							}
						}
				   }
			}
			else if (p_objGenericFileObj.GetType().ToString().ToLower().Equals("torteza.filesystemitems.edbfile"))
			{
			   tmpEDBFileObj = (EDBFile)p_objGenericFileObj;

			   if (!FileIDToFileObjMap.ContainsKey(tmpEDBFileObj.FileID.FileNodeNumber.ToString()))
				  FileIDToFileObjMap.Add(tmpEDBFileObj.FileID.FileNodeNumber.ToString(), tmpEDBFileObj);

				   if (tmpEDBFileObj.ParentFolderIDs != null)
				   {

						for (int index = 0; index < tmpEDBFileObj.ParentFolderIDs.Count; index++)
						{
							if (FolderToSubObjectsMap.ContainsKey(tmpEDBFileObj.ParentFolderIDs[index].FolderNodeNumber))
							{
								p_objList = null;
								//SubFolderAndFilesList is a cache here.
								p_objList = FolderToSubObjectsMap[tmpEDBFileObj.ParentFolderIDs[index].FolderNodeNumber];
								p_objList.Add(tmpEDBFileObj);
								FolderToSubObjectsMap[tmpEDBFileObj.ParentFolderIDs[index].FolderNodeNumber] = p_objList;
							}
							else
							{
								p_objList.Add(tmpEDBFileObj);
								FolderToSubObjectsMap.Add(tmpEDBFileObj.ParentFolderIDs[index].FolderNodeNumber, p_objList);
							}
						}
				   }
			}
			return p_objList;
		}

        /// <summary>
        /// <para>This method will set the proper path for this file or folder. 
        /// Since the path will change after addition of lost_found folder, we
        /// need to repeat this procedure 2 times. this function will give us
        /// the arranged list of folders.</para>
        /// </summary>
        /// <param name="p_objGeneric"></param>
        private void SetPath(ref Object p_objGeneric)
        {
            SysFile tmpFile = null;
            SysFolder tmpFolder = null;
            string path = null;

            try
            {
                if (p_objGeneric != null)
                {
                    if (p_objGeneric.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfile"))
                    {
                        tmpFile = (SysFile)p_objGeneric;

						path = tmpFile.Name;

						if(tmpFile.FilePath == null)
						{
						   tmpFile.FilePath = new List<string>();
						}

						if (tmpFile.ParentFolderIDs != null && tmpFile.ParentFolderIDs.Count > 0)
						{
							//recursively extract the path of all the parent and store it in filepath.
							for (int index = 0; index < tmpFile.ParentFolderIDs.Count; index++)
							{
								GetParentName((int)(tmpFile.ParentFolderIDs[index].FolderNodeNumber), ref path);

								path = GetCorrectPath(path);
								tmpFile.FilePath.Add(path);
							}
						}
                    }
                    else if (p_objGeneric.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfolder"))
                    {
                        tmpFolder = (SysFolder)p_objGeneric;

                        path = tmpFolder.Name;

                        //store the complete path of parent into the path variable
                        GetParentName((int)tmpFolder.ParentFolderID, ref path);

                        path = GetCorrectPath(path);

                        tmpFolder.FolderPath = path;
                    }
                }
            }
            catch (Exception exe)
            {
               LogFile.Error(exe.Message);
               LogFile.Error(exe.StackTrace);
            }
        }

        /// <summary>
        /// <para>This method prefixes the given path with the partition label.</para>
        /// </summary>
        /// <param name="p_strPath"></param>
        /// <returns></returns>
        private string GetCorrectPath(string p_strPath)
        {
            if (p_strPath != null)
            {
                // ".\." is the path the parent walk gives for the root record itself; it maps to
                // the bare partition label.
                if (p_strPath.Equals(".\\.")) //if its the root metafile
                {
                   p_strPath = "Partition0\\";
                }
                else
                {
                   //do not include the first '.\' part.
                   if (p_strPath.StartsWith("."))
                   {
                      // Only the part before the first backslash is removed; "." followed by
                      // "\Docs\a.pst" becomes "Docs\a.pst" and then "Partition0\Docs\a.pst".
                      p_strPath = p_strPath.Remove(0, p_strPath.IndexOf("\\") + 1);
                   }

                   p_strPath = "Partition0\\" + p_strPath;
                }
            }
            return p_strPath;
        }

        /// <summary>
        /// <para>This function will extract the name of the 
        /// parent provided.</para>
        /// </summary>
        /// <param name="p_intParentID"></param>
        /// <param name="p_strName"></param>
        /// <returns></returns>
        private bool GetParentName(int p_intParentID, ref string p_strName)
        {
            // The starting node is put in the visited set first, so a record whose parent chain
            // leads back to it ends the recursion.
            HashSet<int> visitedFolders = new HashSet<int>();
            visitedFolders.Add(p_intParentID);
            return GetParentName(p_intParentID, ref p_strName, visitedFolders);
        }

        private bool GetParentName(int p_intParentID, ref string p_strName, HashSet<int> p_objVisitedFolders)
        {
            long parentOffset = 0;
            int bytesread = 0;
            byte[] buff = null;
            bool bStatus = false;
            MemoryStream objRecordStream = null;
            BinaryReader objRecordReader = null;
            int nextAttribute = 0,
               nextAttributeSize = 0;
            short nameLen, fileNameTyp;
            string unicodeStr = null;

            int parentFolderNo = 0;
            int fileFlags = 0;

            try
            {
                if (p_intParentID != 0)
                {
                   // The record is found along the runs of $MFT; node 0 is read at the MFT start
                   // itself.
                   parentOffset = GetMFTRecordOffset(p_intParentID);
                }
                else
                    parentOffset = MFTStartOffset;

                bytesread = eGetBufferEvent(out buff, parentOffset, 1024);

                if (bytesread > 0)
                {
                    objRecordStream = new MemoryStream(buff);
                    objRecordReader = new BinaryReader(objRecordStream);

                    objRecordStream.Position = 44;
                    int thisfileId = objRecordReader.ReadInt32();

                    if (thisfileId < 0)
                        return bStatus;

                    objRecordStream.Position += 8;

                    while (true)
                    {
                        try
                        {
                            //if the attribute offset in the memorystream
                            //has reached the memory stream length
                            //we stop.
                            if (objRecordStream.Position >= objRecordStream.Length)
                            {
                                break;
                            }

                            nextAttribute = objRecordReader.ReadInt32();

                            //Check for the loop termination.
                            if (nextAttribute == -1)
                            {
                                break;
                            }

                            nextAttributeSize = objRecordReader.ReadInt32();

                            if (nextAttribute == (int)ATTRIBUTES.FILE_NAME)
                            {
                                objRecordStream.Position += 16;
                                parentFolderNo = objRecordReader.ReadInt32();
                                objRecordStream.Position += 52;
                                fileFlags = objRecordReader.ReadInt32();

                                if ((fileFlags & 0x10000000) == 0x10000000)
                                {
                                    objRecordStream.Position += 4;

                                    //0x40 is the number of character in the filename.
                                    nameLen = objRecordReader.ReadByte();

                                    //0x41 is type of filename.
                                    fileNameTyp = objRecordReader.ReadByte();

                                    //skip the short name and move on to the next attribute.
                                    if(fileNameTyp != 0 &&
                                       fileNameTyp != 1 &&
                                       fileNameTyp != 3)
                                        {
                                            // A short-name entry is skipped by moving to the end
                                            // of this attribute; 90 is the number of bytes already
                                            // read past the attribute start at this point.
                                            objRecordStream.Seek(nextAttributeSize - 90, SeekOrigin.Current);
                                            continue;
                                        }

                                    if (fileNameTyp == 0 || //long name
                                        fileNameTyp == 1 ||
                                        fileNameTyp == 3) //long name
                                    {
                                        nameLen *= 2;
                                        unicodeStr = Encoding.Unicode.GetString(objRecordReader.ReadBytes(nameLen));

                                        p_strName = unicodeStr + '\\' + p_strName;
                                        bStatus = true;
                                        // A name of "." marks the root record, so the walk stops
                                        // here and the built path starts with ".\".
                                        if (unicodeStr.Equals("."))
                                            return bStatus;


                                        // The visited set stops the walk when a record names
                                        // itself or an earlier record as its parent, so a looping
                                        // chain of parent numbers cannot recurse forever.
                                        if (parentFolderNo != thisfileId && p_objVisitedFolders.Add(parentFolderNo))
                                        {
                                            GetParentName(parentFolderNo, ref p_strName, p_objVisitedFolders);
                                        }
                                    }
                                    break;
                                }
                                else
                                {
                                    // When the flag test fails, 84 bytes of this attribute have
                                    // been read, so seeking by the attribute size minus 84 lands
                                    // on the next attribute.
                                    objRecordStream.Seek(nextAttributeSize - 84, SeekOrigin.Current);
                                }
                            }
                            else
                            {
                                // The type and size were already read; stepping back 8 bytes
                                // returns to the attribute start so the seek by its size lands on
                                // the next attribute.
                                objRecordStream.Position -= 8;

                                if (nextAttributeSize > 0 && nextAttributeSize < objRecordStream.Length)
                                    objRecordStream.Seek(nextAttributeSize, SeekOrigin.Current);
                                else
                                {
                                    return bStatus;
                                }
                            }
                        }
                        catch (Exception exe)
                        {
                            LogFile.Error("In loop...");
                            LogFile.Error(exe.Message);
                            LogFile.Error(exe.StackTrace);
                        }
                    }
                }
            }
            catch (Exception exe)
            {
               LogFile.Error(exe.Message);
               LogFile.Error(exe.StackTrace);
            }
            return bStatus;
        }

        /// <summary>
        /// <para>This function will split the data run header byte into
        /// the byte counts of the run length and the run offset.</para>
        /// </summary>
        /// <param name="p_bytDataRunInfo"></param>
        /// <param name="p_lengthFieldBytes"></param>
        /// <param name="p_offsetFieldBytes"></param>
        /// <returns></returns>
        private bool DecodeDataRunByte(byte p_bytDataRunInfo, out int p_lengthFieldBytes, out int p_offsetFieldBytes)
        {
            bool bStatus = false;

            p_lengthFieldBytes = 0;
            p_offsetFieldBytes = 0;
            try
            {
                // The low half of the header is the byte count of the run length and the high half
                // the byte count of the run offset; 0x31, for example, gives 1 and 3.
                p_lengthFieldBytes = p_bytDataRunInfo & 0xf;
                p_offsetFieldBytes = p_bytDataRunInfo & 0xf0;
                p_offsetFieldBytes = p_offsetFieldBytes >> 4;

               // A zero length count marks the end of the run list.
               if(p_lengthFieldBytes >0)
                bStatus = true;
            }
            catch (Exception exc)
            {
               LogFile.Error(exc.Message);
               LogFile.Error(exc.StackTrace);
            }
            return bStatus;
        }


        /// <summary>
        /// <para>This function will convert the bytes read from the 
        /// binary reader to a byte array and will return ulong array.</para>
        /// </summary>
        private ulong ConvertToUlong(BinaryReader binRead, int p_ibytesToRead)
        {
            ulong convertedValue = 0;
            try
            {
                byte[] paddedBytes = new byte[8];
                byte[] fieldBytes = binRead.ReadBytes(p_ibytesToRead);

                CopyBytesInPlace(paddedBytes, fieldBytes);
                convertedValue = BitConverter.ToUInt64(paddedBytes, 0);
                // The field is scaled by the cluster size here, so callers get bytes.
                convertedValue = convertedValue * (ulong)BytesPerCluster;
            }
            catch (Exception exc)
            {
               LogFile.Error(exc.Message);
               LogFile.Error(exc.StackTrace);
            }

            return convertedValue;
        }

        /// <summary>
        /// <para>This function will convert the bytes read from the 
        /// binary reader to a byte array and will return ulong array.</para>
        /// </summary>
        private ulong ConvertToUlong(BinaryReader binRead, int p_ibytesToRead, ref byte[] p_btOffsetBytes)
        {
            ulong convertedValue = 0;
            try
            {
                byte[] paddedBytes = new byte[8];
                byte[] fieldBytes = binRead.ReadBytes(p_ibytesToRead);

                CopyBytesInPlace(paddedBytes, fieldBytes);
                convertedValue = BitConverter.ToUInt64(paddedBytes, 0);
                convertedValue = (convertedValue * (ulong)BytesPerCluster);
                p_btOffsetBytes = fieldBytes;
            }
            catch (Exception exc)
            {
               LogFile.Error(exc.Message);
               LogFile.Error(exc.StackTrace);
            }
            return convertedValue;
        }

        /// <summary>
        /// <para>This method is used to copy the bytes from
        /// one array to the another destination array.</para>
        /// </summary>
        /// <param name="dest"></param>
        /// <param name="source"></param>
        private void CopyBytesInPlace(byte[] dest, byte[] source)
        {
            try
            {
                if (source != null && source.Length > 0)
                {
                    for (int cnt = (source.Length - 1); cnt >= 0; cnt--)
                    {
                        // Bytes keep their positions, so little-endian input fills the low end of
                        // the 8-byte buffer; input past 8 bytes is dropped.
                        if (cnt < dest.Length)
                            dest[cnt] = source[cnt];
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
        /// <para>This method is used to update the sequence bytes in the
        /// given array.</para>
        /// </summary>
        /// <param name="p_btFile0Blk"></param>
        private void UpdateSequenceBytes(ref byte[] p_btFile0Blk)
        {
            BinaryReader objBinReader = null;
            MemoryStream objMemBlock = null;
            short usSeqNumOffset = 0;
            short usSeqNumCount = 0;
            byte seq_1 = 0x00, seq_2 = 0x00;
           
            if (p_btFile0Blk == null)
                return;
            if (p_btFile0Blk.Length == 0)
                return;

            try
            {
                objMemBlock = new MemoryStream(p_btFile0Blk);
                objBinReader = new BinaryReader(objMemBlock);

                objMemBlock.Seek(4, SeekOrigin.Begin);
                usSeqNumOffset = objBinReader.ReadInt16();
                usSeqNumCount = objBinReader.ReadInt16();

                if (usSeqNumOffset <= 0 || usSeqNumOffset > p_btFile0Blk.Length ||
                    usSeqNumCount <= 0 || usSeqNumCount > p_btFile0Blk.Length)
                    return;

                //get the total count in bytes.
                usSeqNumCount *= 2;

                // The sequence number itself comes first in the array; +2 skips it and lands on
                // the saved bytes for sector one.
                objMemBlock.Seek(usSeqNumOffset + 2, SeekOrigin.Begin);

                //1st long. 
                seq_1 = objBinReader.ReadByte();
                seq_2 = objBinReader.ReadByte();

                // The first two update-sequence entries go back to the ends of the two 512-byte
                // sectors; only 1024-byte records are handled.
                p_btFile0Blk[510] = seq_1;
                p_btFile0Blk[511] = seq_2;

                //2nd long.
                seq_1 = objBinReader.ReadByte();
                seq_2 = objBinReader.ReadByte();

               // The second sector is only restored when its saved pair is not zero.
               if (seq_1 != 0 || seq_2 != 0)
               {
                  p_btFile0Blk[1022] = seq_1;
                  p_btFile0Blk[1023] = seq_2;
                }
            }
            catch (Exception exc)
            {
               LogFile.Error(exc.Message);
               LogFile.Error(exc.StackTrace);
            }
        }

        private bool CheckParentFolderExists(ref SysFile p_objFile, FolderID p_objFolderID)
        {
            bool bStatus = false;
            FolderID tmpFolderID = null;

            if (p_objFile == null || p_objFolderID == null ||
                p_objFile.ParentFolderIDs == null || p_objFile.ParentFolderIDs.Count == 0)
                return bStatus;

            for (int index = 0; index < p_objFile.ParentFolderIDs.Count; index++)
            {
                tmpFolderID = p_objFile.ParentFolderIDs[index];
                if (tmpFolderID.FolderNodeNumber == p_objFolderID.FolderNodeNumber)
                {
                    bStatus = true;
                    break;
                }
            }
            return bStatus;
        }

        /// <summary>
        /// <para>This method is used to remove invalid characters
        /// from the path string.</para>
        /// </summary>
        /// <param name="p_inputStr"></param>
        /// <returns></returns>
        internal String removeInvalidPathChars(string p_inputStr)
        {
           try
           {
              //get an array of invalid path chars.
              char[] invalidPathChars = Path.GetInvalidPathChars();

              //replace these characters with a valid character.
              foreach (char chr in invalidPathChars)
              {
                 // Each invalid path character becomes an underscore so names can be joined into
                 // paths.
                 p_inputStr = p_inputStr.Replace(chr, '_');
              }
           }
           catch (Exception)
           {
           }

           return p_inputStr;
        }
      #endregion

      public event DelGetBuffer eGetBufferEvent;
   }
}
